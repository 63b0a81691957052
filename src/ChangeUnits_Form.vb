' Dialog that lets the user pick a new display unit for one output parameter and then rewrites
' that parameter's column in a results grid on FORMOutput. Before the form loads, the caller sets
' ObjType, OutputParameter, DisplayOrderIndex, ChangeColumn, SummaryGridIndex and FormUsage.
' Load_Values then picks the parameter object into LocalOutputObj, fills LST_Units for its unit
' family and preselects the current unit. On OK, BTN_OK_Click dispatches on ObjType to one Change*
' routine. That routine stores the new unit in the matching ComponentData.OutputData display-order
' entry, rebuilds the values, formats them against the column's extremes, rebuilds the header and
' calls ArrangeFormOutput. In formUsageSizingCostDB mode the form only lists units of a fixed
' family and leaves the chosen internal unit name in LBL_Grid.Text, and UsesUnits = False turns it
' into a definition viewer with no unit controls.
Option Strict Off
Option Explicit On

Friend Class ChangeUnits_Form
	Inherits System.Windows.Forms.Form

	'Friend variable that tells what objects are using the form.
	'Variable indicates if RENVEVIAListBoxes initialized
	Friend RENVEVIAListBoxesInitialized As Boolean = False

	''' <summary>
	''' Backing field for ObjType. BTN_OK_Click reads it as plain numeric codes (2, 1, 31, 32, 38,
	''' 20, 27, 39), and the helper functions read it as ComponentData.objtypesEnum, so both
	''' readings must agree for one caller.
	''' </summary>
	Private mvarObjType As Integer
	''' <summary>
	''' Chooses between the two ways the form is used: rewriting an output grid column, or only
	''' picking a unit name that is handed back through LBL_Grid.Text.
	''' </summary>
	Private Enum formusageEnum
		formUsageOutput
		formUsageSizingCostDB
	End Enum
	''' <summary>
	''' Starts as formUsageOutput, so a caller that never sets FormUsage gets the grid-updating
	''' behaviour.
	''' </summary>
	Private mvarFormUsage As formusageEnum = formusageEnum.formUsageOutput

	''' <summary>
	''' Index into whichever *OutputParams collection matches ObjType. The code below uses it for
	''' pipe, junction, slurry, force, summary and pipe-opt parameters alike, not only pipe and
	''' junction.
	''' </summary>
	Friend OutputParameter As Integer 'OutputParameter used only for PIPE TYPE and JCT
	''' <summary>
	''' Index into the ComponentData.OutputData.DisplayOrder* array that matches ObjType. That
	''' entry's OutputDisplayUnits is the old unit and receives the new one.
	''' </summary>
	Friend DisplayOrderIndex As Integer
	Friend LocalTabIndex As Integer 'keep track of Junction output grid
	''' <summary>
	''' Grid column that the Change* routines rewrite. Each routine copies it into its local
	''' UpDateCol before any other work.
	''' </summary>
	Friend ChangeColumn As Integer
	''' <summary>
	''' Selects which FORMOutput.GRDLST_Summary grid, display-order array and parameter collection
	''' are used when ObjType is the summary-table type.
	''' </summary>
	Friend SummaryGridIndex As Output_Form.summarygridEnum
	''' <summary>
	''' Backing field for UsesUnits. Only the property setter changes the layout; the field itself
	''' is otherwise just returned by the getter.
	''' </summary>
	Private mvarUsesUnits As Boolean

	'Declare temporary OutputParameter object
	Private LocalOutputObj As OutputParameter

	''' <summary>
	''' Integer code of the object whose parameter is being edited; it drives the dispatch in
	''' BTN_OK_Click and the lookups in Load_Values and BTN_UsePreferred_Click.
	''' </summary>
	Friend Property ObjType() As Integer
		Get
            ObjType = mvarObjType

        End Get
		Set(ByVal Value As Integer)
			' When EXE_Mode is set, any error in this setter is skipped silently instead of being
			' raised.
			If EXE_Mode Then On Error Resume Next

			mvarObjType = Value

		End Set
	End Property


	''' <summary>
	''' Exposed as Integer, so callers pass 0 or 1 and the setter casts the value to formusageEnum.
	''' </summary>
	Public Property FormUsage() As Integer
		Get
            FormUsage = mvarFormUsage

        End Get
		Set(ByVal Value As Integer)
			If EXE_Mode Then On Error Resume Next

			' CType applies no range check, so any integer is stored; only formUsageSizingCostDB
			' is tested later, and every other value behaves as output usage.
			mvarFormUsage = CType(Value, formusageEnum)

		End Set
	End Property

	''' <summary>
	''' Setting this to False reshapes the dialog into a read-only "Parameter Definition" view.
	''' Setting it to True only stores the flag and leaves the current layout as it is.
	''' </summary>
	Friend Property UsesUnits() As Boolean
		Get
			UsesUnits = mvarUsesUnits
		End Get
		Set(ByVal Value As Boolean)

			mvarUsesUnits = Value

			' Hides the unit list and the OK and preferred-unit buttons, and relabels Cancel as
			' "Close" so it becomes the only way out of the dialog.
			If Value = False Then
				LST_Units.Visible = False
				BTN_UsePreferred.Visible = False
				BTN_OK.Visible = False
				BTN_Cancel.Text = "Close"
				' Moves the Close button directly under the grid label, into the space the hidden
				' list used to occupy.
				BTN_Cancel.Top = LBL_Grid.Top + LBL_Grid.Height
				' New client height is the button's bottom edge plus a bottom margin of
				' LBL_Description.Top + 4. Example: button Top 120, Height 25 and description Top
				' 8 give a client height of 157.
				ClientSize = New System.Drawing.Size(CType(ClientSize.Width, Integer), CType(BTN_Cancel.Top + BTN_Cancel.Height + LBL_Description.Top + 4, Integer))
				Text = "Parameter Definition"
			End If
		End Set
	End Property

    ''' <summary>
    ''' Closes the dialog without touching any grid or display-order entry.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click

        ' DialogResult is set before Close so that a caller using ShowDialog sees Cancel.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()

	End Sub

    ''' <summary>
    ''' Applies the selected unit. Double-clicking the list calls this same handler.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        ' In unit-picking usage, the selected list text is mapped back to an internal unit name
        ' and placed in LBL_Grid.Text. That replaces the "cancel" text set by
        ' SetupFormForSizingCDBUsage.
        If mvarFormUsage = formusageEnum.formUsageSizingCostDB Then
            ' Families 22 and 35 match the ones Load_Values used to fill the list, so the selected
            ' text is looked up in the family it came from.
            If ObjType = -1 Then
                LBL_Grid.Text = GetRENVEVIAInternalUnit(22, LST_Units.Items(LST_Units.SelectedIndex).ToString)
            ElseIf ObjType = 0 Then
                LBL_Grid.Text = GetRENVEVIAInternalUnit(35, LST_Units.Items(LST_Units.SelectedIndex).ToString)
            End If
            ' Close does not leave the method. ObjType -1 or 0 matches no Case below, so control
            ' reaches the DialogResult = OK line.
            Me.Close()
        End If

        ' Each code routes to the routine that rebuilds the grid holding this parameter. The
        ' routine is skipped silently if the units are empty or unchanged.
        Select Case mvarObjType
            Case 2
                ChangePipeGrid()
            Case 1
                ChangeJctGrid()
            ' Code 31 rebuilds the transient pipe grid from the impulse results file. That routine
            ' also updates the transient max/min grid.
            Case 31
                ChangePipeTransientGrid_Impulse()
            Case 32
            Case 38
                ChangePipeSlurryTransientGrid()
            Case 20
                ChangeSummaryGrid()
            Case 27
                ChangePipeSlurryGrid()
            Case 39
                ChangeForceSummaryGrid()
        End Select
        ' OK is reported even when a Change* routine exited early because the unit did not change.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds the steady slurry grid column. It recomputes every row from results in the new unit
    ''' rather than converting the text shown in the grid.
    ''' </summary>
    Private Sub ChangePipeSlurryGrid()
        Dim UnitStr As String
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim GrowthRateTextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim TransientDataExists As Boolean
        Dim NumTransientOutputTimeSteps As Integer
        Dim NumMNRows As Integer, MsRowIndexArray() As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim UpDateCol As Integer

        'On the output setup form all columns need to be changed
        'through the parameter order listbox at once
        UpDateCol = ChangeColumn

        ' The unit currently stored for this parameter. An empty string means the parameter has no
        ' units, so there is nothing to convert.
        OldUnits = ComponentData.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits
        If EmptyString(OldUnits) Then
            Exit Sub
        End If

        'Determine what the new units are.
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        'First change the display units of the displayorder slurry object
        'and then change the output grid.
        If OldUnits = NewUnits Then
            ' NewUnits comes from GetRENVEVIAInternalUnit for LocalOutputObj.UnitType and the
            ' trimmed list text, or is "" when the list text is empty. If it equals the stored
            ' unit, no grid work is done.
            Exit Sub
        End If

        ' The new unit is stored before values are recomputed, so the display-order entry and the
        ' rebuilt column agree even though NewUnits is also passed explicitly below.
        ComponentData.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits = NewUnits
        ParameterID = ComponentData.OutputData.DisplayOrderSlurry(DisplayOrderIndex).ParamID

        ' Fills NumMNRows and MsRowIndexArray, which give the number of slurry rows and which
        ' result rows map to them.
        GetMSRowIndexForSlurry(NumMNRows, MsRowIndexArray)
        ' The time step to show is the slider position times the output frequency. Example: slider
        ' 4 with Frequency 10 gives step 40.
        NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency

        ' Results are read from the output files when the program runs in output-file-only mode,
        ' when several scenarios are displayed, or when the analysis type is transient XTS.
        ' Otherwise in-memory results are used.
        If (UseOutputFileOnly = False) AndAlso (ComponentData.OutputData.MultiScenDisplay = 0) AndAlso FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
            TransientDataExists = False
        Else
            TransientDataExists = True
            ' Opened here and closed only after the grid is filled, because GetSlurryOutputVars
            ' reads from these files while TransientDataExists is True.
            OpenMSOutputFiles()
        End If

        'Calculate all the output
        ReDim TempValue(NumMNRows)

        ' Fills TempValue(1..NumMNRows) with values already converted to NewUnits. ReDim to
        ' NumMNRows leaves element 0 unused by the loops below.
        Call GetSlurryOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, -1, True, NumTransientOutputTimeSteps, TransientDataExists)

        'Find the maximum and minimum values
        Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumMNRows, MaxValue, MinValue)

        ' The values below are written through TextMatrix, which does not move the current cell.
        ' The header is handled afterwards through .Row/.Col/.Text.
        With FORMOutput.GRD_PipeSlurry
            'Fill the grid with the new unit values
            For RowIndex = 1 To NumMNRows
                ' Parameter 32 always gets fixed scientific notation, with no special-value
                ' handling, instead of the range-based formatting used by the other parameters.
                If ParameterID = 32 Then
                    ' One leading digit plus Digits-1 decimals. Example: Digits 3 gives
                    ' "0.00E+00", so 12345 shows as "1.23E+04".
                    GrowthRateTextHolder = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"

                    TextHolder = Format(TempValue(RowIndex), GrowthRateTextHolder)
                Else
                    ' Values at or below the special-output threshold are markers, not numbers,
                    ' and are shown as their marker text.
                    If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then

                        ' FormattedNumber receives the column's extremes and the Digits setting,
                        ' so each cell is formatted in the context of the whole column's range.
                        TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)
                    Else
                        TextHolder = GetSpecialOutputText(TempValue(RowIndex))

                    End If
                End If
                .TextMatrix(RowIndex, UpDateCol) = TextHolder
            Next RowIndex

            ' Row 0 is the header row; selecting it with the target column lets .Text set that
            ' column's header.
            .Row = 0
            .Col = UpDateCol

            ' With wrapping off, the header is the single-line text built for NewUnits.
            If ComponentData.OutputData.WrapHeaders = 0 Then
                .Text = ComponentData.SlurryOutputParams(OutputParameter).HeaderText(NewUnits)

            Else
                ' Text is set to look at the vertical alignment
                .Text = ""

                'In an attempt to obtain the maximum column width for
                'either the unit or no unit option
                Call .AutoSizeCol(UpDateCol)

                ' With the header blanked, AutoSizeCol sizes the column to its data alone, so this
                ' width is the width the data needs.
                TextHolderWidth = (.ColumnCollection(.Col).Width)

                .Text = ComponentData.SlurryOutputParams(OutputParameter).HeaderNoUnits
                Call .AutoSizeCol(UpDateCol)

                HeaderTextWidth = (.ColumnCollection(.Col).Width)

                ' If the header without units is wider than the data, the three-line header is
                ' used so the header does not widen the column. Otherwise the default header for
                ' NewUnits is used.
                If HeaderTextWidth > TextHolderWidth Then
                    .Text = ComponentData.SlurryOutputParams(OutputParameter).HeaderText3Lines(NewUnits)

                Else
                    .Text = ComponentData.SlurryOutputParams(OutputParameter)(NewUnits)
                End If
            End If

            'resize column to adjust to data currect column
            Call .AutoSizeCol(UpDateCol)

            ' Row/Col -1 leaves no current cell, and the grid scrolls back to the first data row
            ' and column.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        ' Closes the files opened above; ArrangeFormOutput then relays out the output form with
        ' the resized column.
        If TransientDataExists = True Then
            CloseMSOutputFiles()
        End If

        ArrangeFormOutput()
    End Sub

    ''' <summary>
    ''' Rebuilds the transient slurry grid column. That grid holds one block of rows per slurry
    ''' item, with one row per output time step in each block.
    ''' </summary>
    Private Sub ChangePipeSlurryTransientGrid()
        Dim UnitStr As String
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim TransientDataExists As Boolean
        Dim NumMNRows As Integer, MsRowIndexArray() As Integer
        Dim TempValue() As Double
        Dim CurrentTimeStep As Integer
        Dim RowIndex As Integer
        Dim OutputRowIndex As Integer
        Dim NumOutputRows As Integer
        Dim UpDateCol As Integer

        'On the output setup form all columns need to be changed
        'through the parameter order listbox at once
        UpDateCol = ChangeColumn

        OldUnits = ComponentData.OutputData.DisplayOrderSlurryTrans(DisplayOrderIndex).OutputDisplayUnits
        If EmptyString(OldUnits) Then
            Exit Sub
        End If

        'Determine what the new units are.
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        'First change the display units of the displayorder slurry object
        'and then change the output grid.
        If OldUnits = NewUnits Then
            Exit Sub
        End If

        'Get transient output row
        GetMSRowIndexForSlurry(NumMNRows, MsRowIndexArray)

        ' Stored only after both early exits, so an unchanged or unitless parameter leaves the
        ' display-order entry untouched.
        ComponentData.OutputData.DisplayOrderSlurryTrans(DisplayOrderIndex).OutputDisplayUnits = NewUnits
        ParameterID = ComponentData.OutputData.DisplayOrderSlurryTrans(DisplayOrderIndex).ParamID

        'Check that transient data exists and if it does open output files
        If (UseOutputFileOnly = False) AndAlso (ComponentData.OutputData.MultiScenDisplay = 0) AndAlso FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
            TransientDataExists = False
        Else
            TransientDataExists = True
            OpenMSOutputFiles()
        End If

        ' Rows per item. Example: TotalTimeSteps 100 and Frequency 10 give 100\10+1 = 11 rows, for
        ' steps 0, 10, …, 100.
        NumOutputRows = ((ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1)

        With FORMOutput.GRD_PipeSlurryTransient
            'Iterate through all time increments
            For CurrentTimeStep = 0 To ComponentData.TransientControl.TotalTimeSteps Step ComponentData.TransientControl.Frequency
                'Calculate all the output
                ReDim TempValue(MaxPipeIndex)

                ' Values for one time step are fetched and converted to NewUnits. The last
                ' argument is False here, so this call does not use the files opened above.
                Call GetSlurryOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, 0, True, CurrentTimeStep, False)

                'Find the maximum and minimum values
                Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, MaxPipeIndex, MaxValue, MinValue)

                'Fill the grid with the new unit values
                For RowIndex = 1 To NumMNRows
                    If (NumOutputRows = 0) Then
                        OutputRowIndex = RowIndex

                    Else
                        ' Row = (item-1)*rows per item + 1 + step/Frequency. Example: with 11 rows
                        ' per item, item 2 at step 30 lands in row 11+1+3 = 15.
                        OutputRowIndex = ((RowIndex - 1) * NumOutputRows) + 1 + (CurrentTimeStep \ ComponentData.TransientControl.Frequency)

                    End If

                    ' The extremes come from the current time step only, so number formatting can
                    ' differ between time steps in the same column.
                    If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                        TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)
                    Else
                        TextHolder = GetSpecialOutputText(TempValue(RowIndex))
                    End If

                    .TextMatrix(OutputRowIndex, UpDateCol) = TextHolder
                Next RowIndex
            Next CurrentTimeStep

            .Row = 0
            .Col = UpDateCol

            If ComponentData.OutputData.WrapHeaders = 0 Then
                .Text = ComponentData.SlurryTransOutputParams(OutputParameter).HeaderText(NewUnits)

            Else
                ' Text is set to look at the vertical alignment
                .Text = ""

                'In an attempt to obtain the maximum column width for
                'either the unit or no unit option
                Call .AutoSizeCol(UpDateCol)

                TextHolderWidth = (.ColumnCollection(.Col).Width)

                .Text = ComponentData.SlurryTransOutputParams(OutputParameter).HeaderNoUnits
                Call .AutoSizeCol(UpDateCol)

                HeaderTextWidth = (.ColumnCollection(.Col).Width)

                If HeaderTextWidth > TextHolderWidth Then
                    .Text = ComponentData.SlurryTransOutputParams(OutputParameter).HeaderText3Lines(NewUnits)

                Else
                    .Text = ComponentData.SlurryTransOutputParams(OutputParameter)(NewUnits)
                End If
            End If

            'resize column to adjust to data currect column
            Call .AutoSizeCol(UpDateCol)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        If TransientDataExists = True Then
            CloseMSOutputFiles()
        End If

        ArrangeFormOutput()
    End Sub

    ''' <summary>
    ''' Rebuilds one junction parameter column in the combined junction grid (index 0) and in each
    ''' per-type grid on TAB_JunctionOutput, all from one set of computed values.
    ''' </summary>
    Private Sub ChangeJctGrid()
        Dim UnitStr As String
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim TransientDataExists As Boolean
        Dim NumTransientOutputTimeSteps As Integer
        Dim NumRows As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim JctIndex As Integer
        Dim GridIndex As Integer
        Dim i As Integer
        Dim UpDateCol As Integer

        'On the output setup form all columns need to be changed
        'through the parameter order listbox at once
        UpDateCol = ChangeColumn

        OldUnits = ComponentData.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits
        If EmptyString(OldUnits) Then
            Exit Sub
        End If

        'Determine what the new units are.
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        'First change the display units of the displayorder jct object
        'and then change the output grid.
        If OldUnits = NewUnits Then
            Exit Sub
        End If

        ' Stored before the grids are touched, so every junction grid receives headers built from
        ' the same NewUnits.
        ComponentData.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits = NewUnits

        Dim FirstTabIndex As Integer = 0
        ' Each tab page's Tag holds the index of the grid it shows, so the loops below visit grids
        ' by tab rather than by grid number.
        Dim LastTabIndex As Integer = FORMOutput.TAB_JunctionOutput.TabPages.Count - 1

        ParameterID = ComponentData.OutputData.DisplayOrderJct(DisplayOrderIndex).ParamID
        ' Row count excludes the header row. Grid 0 lists every junction, so its rows define the
        ' order of TempValue.
        NumRows = FORMOutput.GRDLST_JunctionOutput(0).Rows - 1
        NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency

        If (UseOutputFileOnly = False) AndAlso (ComponentData.OutputData.MultiScenDisplay = 0) AndAlso FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
            TransientDataExists = False
        Else
            TransientDataExists = True
            OpenMSOutputFiles()
        End If

        'Calculate all the output
        ReDim TempValue(NumRows)

        ' Fills TempValue(1..NumRows) in grid-0 row order, already converted to NewUnits.
        Call GetJctOutputVars(TempValue, ParameterID, NewUnits, -1, True, NumTransientOutputTimeSteps, TransientDataExists, 3, True)

        'Find the maximum and minimum values
        Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumRows, MaxValue, MinValue)

        'Reset the current row of every junction grid
        For i = FirstTabIndex To LastTabIndex
            ' Tags that do not convert to a non-negative index are skipped by the check below.
            GridIndex = CInteger(CStr(FORMOutput.TAB_JunctionOutput.TabPages(i).Tag), False)
            If GridIndex >= 0 Then
                ' Resetting the current row to 0 lets the fill loop advance each grid one row at a
                ' time with .Row = .Row + 1.
                FORMOutput.GRDLST_JunctionOutput(GridIndex).Row = 0
                FORMOutput.GRDLST_JunctionOutput(GridIndex).Col = UpDateCol
            End If
        Next i

        'Fill the grids with the new unit values
        For RowIndex = 1 To NumRows
            ' RowData on the combined grid holds the junction index, which selects the per-type
            ' grid that also receives this value.
            JctIndex = CInt(FORMOutput.GRDLST_JunctionOutput(0).RowData(RowIndex))

            If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)
            Else
                TextHolder = GetSpecialOutputText(TempValue(RowIndex))
            End If

            With FORMOutput.GRDLST_JunctionOutput(0)
                ' Grid 0 advances on every junction, so its Row follows RowIndex.
                .Row = .Row + 1
                .TextMatrix(.Row, UpDateCol) = TextHolder
            End With

            ' The type grid advances only when a junction of its type comes up. This relies on
            ' each type grid listing its junctions in the same relative order as grid 0. Example:
            ' junctions A(type 2), B(type 5), C(type 2) fill rows 1 and 2 of grid 2 and row 1 of
            ' grid 5.
            With FORMOutput.GRDLST_JunctionOutput(JctObj(JctIndex).JctType)
                .Row = .Row + 1
                .TextMatrix(.Row, UpDateCol) = TextHolder
            End With
        Next RowIndex

        'Change the headers
        For i = FirstTabIndex To LastTabIndex
            ' Headers are rebuilt in every tabbed grid because each one shows the same parameter
            ' column.
            GridIndex = CInteger(CStr(FORMOutput.TAB_JunctionOutput.TabPages(i).Tag), False)
            If GridIndex >= 0 Then
                With FORMOutput.GRDLST_JunctionOutput(GridIndex)
                    .Row = 0
                    .Col = UpDateCol

                    If ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = ComponentData.JctOutputParams(OutputParameter).HeaderText(NewUnits)
                    Else
                        .Text = ""
                        Call .AutoSizeCol(UpDateCol)
                        TextHolderWidth = (.ColumnCollection(.Col).Width)

                        .Text = ComponentData.JctOutputParams(OutputParameter).HeaderNoUnits
                        Call .AutoSizeCol(UpDateCol)
                        HeaderTextWidth = (.ColumnCollection(.Col).Width)

                        If HeaderTextWidth > TextHolderWidth Then
                            .Text = ComponentData.JctOutputParams(OutputParameter).HeaderText3Lines(NewUnits)
                        Else
                            .Text = ComponentData.JctOutputParams(OutputParameter)(NewUnits)
                        End If
                    End If

                    Call .AutoSizeCol(UpDateCol)

                    .Row = -1
                    .Col = -1
                    .TopRow = 1
                    .LeftCol = 1
                End With
            End If
        Next i

        If TransientDataExists = True Then
            CloseMSOutputFiles()
        End If

        ArrangeFormOutput()
    End Sub

    ''' <summary>
    ''' Rebuilds the steady pipe grid column by recomputing every row from results in the new unit.
    ''' </summary>
    Private Sub ChangePipeGrid()
        Dim UnitStr As String
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim GrowthRateTextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim TransientDataExists As Boolean
        Dim NumTransientOutputTimeSteps As Integer
        Dim NumRows As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim UpDateCol As Integer

        'On the output setup form all columns need to be changed
        'through the parameter order listbox at once
        UpDateCol = ChangeColumn

        OldUnits = ComponentData.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits
        If EmptyString(OldUnits) Then
            Exit Sub
        End If

        'Determine what the new units are.
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        'First change the display units of the displayorder pipe object
        'and then change the output grid.
        If OldUnits = NewUnits Then
            Exit Sub
        End If

        ComponentData.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits = NewUnits
        ParameterID = ComponentData.OutputData.DisplayOrderPipe(DisplayOrderIndex).ParamID

        ' Number of data rows; the header row is excluded.
        NumRows = FORMOutput.GRD_PipeOutput.Rows - 1
        NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency

        If (UseOutputFileOnly = False) AndAlso (ComponentData.OutputData.MultiScenDisplay = 0) AndAlso FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
            TransientDataExists = False
        Else
            TransientDataExists = True
            OpenMSOutputFiles()
        End If

        'Calculate all the output
        ReDim TempValue(NumRows)

        ' Fills TempValue(1..NumRows) in grid row order, converted to NewUnits.
        Call GetPipeOutputVars(TempValue, ParameterID, NewUnits, -1, False, True, NumTransientOutputTimeSteps, TransientDataExists)

        'Find the maximum and minimum values
        Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumRows, MaxValue, MinValue)

        With FORMOutput.GRD_PipeOutput
            'Fill the grid with the new unit values
            For RowIndex = 1 To NumRows
                ' Parameter 89 always gets fixed scientific notation with Digits significant
                ' digits instead of range-based formatting.
                If ParameterID = 89 Then
                    GrowthRateTextHolder = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"

                    TextHolder = Format(TempValue(RowIndex), GrowthRateTextHolder)
                Else
                    If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                        TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)

                    Else
                        TextHolder = GetSpecialOutputText(TempValue(RowIndex))
                    End If
                End If
                .TextMatrix(RowIndex, UpDateCol) = TextHolder
            Next RowIndex

            .Row = 0
            .Col = UpDateCol

            If ComponentData.OutputData.WrapHeaders = 0 Then
                .Text = ComponentData.PipeOutputParams(OutputParameter).HeaderText(NewUnits)
            Else
                'wrap column headers
                ' Text is set to look at the vertical alignment
                .Text = ""

                'In an attempt to obtain the maximum column width for
                'either the unit or no unit option
                Call .AutoSizeCol(UpDateCol)

                TextHolderWidth = (.ColumnCollection(.Col).Width)

                .Text = ComponentData.PipeOutputParams(OutputParameter).HeaderNoUnits
                Call .AutoSizeCol(UpDateCol)

                HeaderTextWidth = (.ColumnCollection(.Col).Width)

                If HeaderTextWidth > TextHolderWidth Then
                    .Text = ComponentData.PipeOutputParams(OutputParameter).HeaderText3Lines(NewUnits)
                Else
                    .Text = ComponentData.PipeOutputParams(OutputParameter)(NewUnits)
                End If
            End If

            'resize column to adjust to data currect column
            Call .AutoSizeCol(UpDateCol)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        If TransientDataExists = True Then
            CloseMSOutputFiles()
        End If

        ArrangeFormOutput()
    End Sub

    ''' <summary>
    ''' Rebuilds one column of the force summary grid by recomputing all force-set values in the new
    ''' unit.
    ''' </summary>
    Private Sub ChangeForceSummaryGrid()
        Dim UnitStr As String
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim TransientDataExists As Boolean
        Dim NumTransientOutputTimeSteps As Integer
        Dim NumRows As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim UpDateCol As Integer
        Dim FSIndex As Integer
        Dim FSIndexArray() As Integer

        UpDateCol = ChangeColumn

        OldUnits = ComponentData.OutputData.DisplayOrderForceSum(DisplayOrderIndex).OutputDisplayUnits
        If EmptyString(OldUnits) Then
            Exit Sub
        End If

        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        If OldUnits = NewUnits Then
            Exit Sub
        End If

        ComponentData.OutputData.DisplayOrderForceSum(DisplayOrderIndex).OutputDisplayUnits = NewUnits
        ParameterID = ComponentData.OutputData.DisplayOrderForceSum(DisplayOrderIndex).ParamID
        ' Data rows only; it must not exceed the number of values GetForceSetOutputVars places in
        ' TempValue.
        NumRows = FORMOutput.GRD_ForceSummary.Rows - 1
        NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency

        If (UseOutputFileOnly = False) AndAlso (ComponentData.OutputData.MultiScenDisplay = 0) AndAlso FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
            TransientDataExists = False

        Else
            TransientDataExists = True
            OpenMSOutputFiles()
        End If

        ReDim TempValue(NumRows)

        ' Identity map: force set k is stored at position k. Example: 3 sets give
        ' FSIndexArray(1..3) = 1, 2, 3.
        ReDim FSIndexArray(Pipe_Mod.ForceSetManager.NumberofForceSets)

        For FSIndex = 1 To Pipe_Mod.ForceSetManager.NumberofForceSets
            FSIndexArray(FSIndex) = FSIndex
        Next FSIndex

        With Pipe_Mod.ForceSetManager
            ' Passes the applied force-set count with the identity map, so values fill TempValue
            ' in force-set order.
            Call GetForceSetOutputVars(.NumAppliedForceSets(True), FSIndexArray, TempValue, ParameterID, NewUnits, 0, True, -1)
        End With

        Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumRows, MaxValue, MinValue)

        With FORMOutput.GRD_ForceSummary
            For RowIndex = 1 To NumRows
                If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                    TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)

                Else
                    TextHolder = GetSpecialOutputText(TempValue(RowIndex))
                End If
                .TextMatrix(RowIndex, UpDateCol) = TextHolder
            Next RowIndex

            .Row = 0
            .Col = UpDateCol

            If ComponentData.OutputData.WrapHeaders = 0 Then
                .Text = ComponentData.ForceSumOutputParams(OutputParameter).HeaderText(NewUnits)

            Else

                .Text = ""
                Call .AutoSizeCol(UpDateCol)
                TextHolderWidth = (.ColumnCollection(.Col).Width)

                .Text = ComponentData.ForceSumOutputParams(OutputParameter).HeaderNoUnits
                Call .AutoSizeCol(UpDateCol)
                HeaderTextWidth = (.ColumnCollection(.Col).Width)

                If (HeaderTextWidth > TextHolderWidth) Then

                    .Text = ComponentData.ForceSumOutputParams(OutputParameter).HeaderText3Lines(NewUnits)
                Else
                    .Text = ComponentData.ForceSumOutputParams(OutputParameter)(NewUnits)
                End If
            End If

            Call .AutoSizeCol(UpDateCol)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        If TransientDataExists = True Then
            CloseMSOutputFiles()
        End If

        ArrangeFormOutput()
    End Sub

    ''' <summary>
    ''' Rebuilds a column in one of the eight summary grids. The display-order array, parameter
    ''' object and time-step range are all chosen from SummaryGridIndex.
    ''' </summary>
    Private Sub ChangeSummaryGrid()
        Dim UnitStr As String
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim TransientDataExists As Boolean
        Dim NumTransientOutputTimeSteps As Integer
        Dim NumMNRows As Integer, MsRowIndexArray() As Integer
        Dim TempValue() As Double
        Dim CurrentTimeStep As Integer
        Dim RowIndex As Integer
        Dim OutputRowIndex As Integer
        Dim StartTimeStep As Integer
        Dim BDF1andBDF2SummaryTableExists As Boolean
        Dim SumtableControlLoopCount As Integer
        Dim SumTableControlLoopIncrement As Integer
        Dim UpDateCol As Integer

        'On the output setup form all columns need to be changed
        'through the parameter order listbox at once
        UpDateCol = ChangeColumn

        'Determine what the new units are.
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        'Get row index for current output parameter and the number of rows for the grid
        GetMSRowIndexForSummary(SummaryGridIndex, NumMNRows, MsRowIndexArray)

        'Calculate all the output
        ReDim TempValue(NumMNRows)

        'Create the new output based on new units and regenerate the flow summary grid
        If (UseOutputFileOnly = False) AndAlso (ComponentData.OutputData.MultiScenDisplay = 0) AndAlso FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
            TransientDataExists = False

        Else
            TransientDataExists = True
            OpenMSOutputFiles()
        End If

        Select Case SummaryGridIndex
            ' Steady grids are handled with StartTimeStep equal to NumTransientOutputTimeSteps and
            ' an increment of 1, so the time-step loop runs once, at the slider's step.
            Case Output_Form.summarygridEnum.summarygridPump
                ' LocalOutputObj is reassigned here, after NewUnits has already been computed from
                ' the object chosen at load. For these grids both point to the same summary
                ' parameter entry.
                LocalOutputObj = ComponentData.PumpSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).ParamID
                StartTimeStep = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                SumTableControlLoopIncrement = 1
                ' A count of 0 tells the fill loop to write each item into its own row with no
                ' time-step blocks.
                SumtableControlLoopCount = 0

            Case Output_Form.summarygridEnum.summarygridValve
                LocalOutputObj = ComponentData.ValveSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderValveSum(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderValveSum(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderValveSum(DisplayOrderIndex).ParamID
                StartTimeStep = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                SumTableControlLoopIncrement = 1
                SumtableControlLoopCount = 0

            Case Output_Form.summarygridEnum.summarygridHex
                LocalOutputObj = ComponentData.HexSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderHexSum(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderHexSum(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderHexSum(DisplayOrderIndex).ParamID
                StartTimeStep = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                SumTableControlLoopIncrement = 1
                SumtableControlLoopCount = 0

            Case Output_Form.summarygridEnum.summarygridTank
                LocalOutputObj = ComponentData.TankSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderTankSum(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderTankSum(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderTankSum(DisplayOrderIndex).ParamID
                StartTimeStep = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                NumTransientOutputTimeSteps = FORMOutput.SLD_TimeStep.Value * ComponentData.TransientControl.Frequency
                SumTableControlLoopIncrement = 1
                SumtableControlLoopCount = 0

            ' Transient summary grids hold one block of rows per item, with one row per output
            ' step from 0 to TotalTimeSteps.
            Case Output_Form.summarygridEnum.summarygridPumpTrans
                LocalOutputObj = ComponentData.PumpTransSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).ParamID
                StartTimeStep = 0
                NumTransientOutputTimeSteps = ComponentData.TransientControl.TotalTimeSteps
                SumTableControlLoopIncrement = ComponentData.TransientControl.Frequency
                ' Rows per item. Example: TotalTimeSteps 50 and Frequency 10 give 6 rows, for
                ' steps 0, 10, 20, 30, 40 and 50.
                SumtableControlLoopCount = (ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1

            Case Output_Form.summarygridEnum.summarygridValveTrans
                LocalOutputObj = ComponentData.ValveTransSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).ParamID
                StartTimeStep = 0
                NumTransientOutputTimeSteps = ComponentData.TransientControl.TotalTimeSteps
                SumTableControlLoopIncrement = ComponentData.TransientControl.Frequency
                SumtableControlLoopCount = (ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1

            Case Output_Form.summarygridEnum.summarygridHexTrans
                LocalOutputObj = ComponentData.HexTransSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).ParamID
                StartTimeStep = 0
                NumTransientOutputTimeSteps = ComponentData.TransientControl.TotalTimeSteps
                SumTableControlLoopIncrement = ComponentData.TransientControl.Frequency
                SumtableControlLoopCount = ((ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1)

            Case Output_Form.summarygridEnum.summarygridTankTrans
                LocalOutputObj = ComponentData.TankTransSumOutputParams(OutputParameter)
                OldUnits = ComponentData.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).OutputDisplayUnits = NewUnits
                ParameterID = ComponentData.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).ParamID
                StartTimeStep = 0
                NumTransientOutputTimeSteps = ComponentData.TransientControl.TotalTimeSteps
                SumTableControlLoopIncrement = ComponentData.TransientControl.Frequency
                SumtableControlLoopCount = ((ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1)

            Case Else
                Exit Sub
        End Select

        ' The files were opened before these checks, so each early exit closes them first.
        If EmptyString(OldUnits) Then
            If TransientDataExists = True Then CloseMSOutputFiles()
            Exit Sub

        End If

        If OldUnits = NewUnits Then
            If TransientDataExists = True Then CloseMSOutputFiles()
            Exit Sub
        End If

        'Iterate through all time increments
        For CurrentTimeStep = StartTimeStep To NumTransientOutputTimeSteps Step SumTableControlLoopIncrement
            ' Each grid type has its own fetch routine. The steady grids pass -1 and
            ' TransientDataExists, while the transient ones pass 0 and False.
            Select Case SummaryGridIndex
                Case Output_Form.summarygridEnum.summarygridPump
                    ' Recomputed on every iteration and passed so the pump routine knows whether
                    ' that extra pump data exists.
                    BDF1andBDF2SummaryTableExists = ViscousPumpCorrectionsExist(0)
                    Call GetPumpSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, -1, BDF1andBDF2SummaryTableExists, True, CurrentTimeStep, TransientDataExists)
                Case Output_Form.summarygridEnum.summarygridValve
                    Call GetValveSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, -1, True, CurrentTimeStep, TransientDataExists)
                Case Output_Form.summarygridEnum.summarygridHex
                    Call GetHexSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, -1, True, CurrentTimeStep, TransientDataExists)
                Case Output_Form.summarygridEnum.summarygridTank
                    Call GetTankSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, -1, True, CurrentTimeStep, TransientDataExists)
                Case Output_Form.summarygridEnum.summarygridPumpTrans
                    BDF1andBDF2SummaryTableExists = ViscousPumpCorrectionsExist(0)
                    Call GetPumpSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, 0, BDF1andBDF2SummaryTableExists, True, CurrentTimeStep, False)
                Case Output_Form.summarygridEnum.summarygridValveTrans
                    Call GetValveSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, 0, True, CurrentTimeStep, False)
                Case Output_Form.summarygridEnum.summarygridHexTrans
                    Call GetHexSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, 0, True, CurrentTimeStep, False)
                Case Output_Form.summarygridEnum.summarygridTankTrans
                    Call GetTankSumOutputVars(NumMNRows, MsRowIndexArray, TempValue, ParameterID, NewUnits, 0, True, CurrentTimeStep, False)
            End Select

            'Find the maximum and minimum values
            Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumMNRows, MaxValue, MinValue)

            'Fill the grid with the new unit values
            With FORMOutput.GRDLST_Summary(SummaryGridIndex)
                For RowIndex = 1 To NumMNRows
                    ' Zero means a steady grid, where item n sits in row n.
                    If SumtableControlLoopCount = 0 Then
                        OutputRowIndex = RowIndex
                    Else
                        ' Example: with 6 rows per item, item 3 at step 20 with Frequency 10 goes
                        ' to row (2*6)+1+2 = 15.
                        OutputRowIndex = ((RowIndex - 1) * SumtableControlLoopCount) + 1 + (CurrentTimeStep \ ComponentData.TransientControl.Frequency)

                    End If

                    If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                        TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)

                    Else
                        TextHolder = GetSpecialOutputText(TempValue(RowIndex))
                    End If

                    .TextMatrix(OutputRowIndex, UpDateCol) = TextHolder
                Next RowIndex
            End With
        Next CurrentTimeStep

        'Changes the headers
        With FORMOutput.GRDLST_Summary(SummaryGridIndex)
            .Row = 0
            .Col = UpDateCol

            If ComponentData.OutputData.WrapHeaders = 0 Then
                ' The header uses LocalOutputObj, which the Select above set to the summary
                ' parameter for this grid.
                .Text = LocalOutputObj.HeaderText(NewUnits)

            Else
                .Text = ""

                Call .AutoSizeCol(UpDateCol)
                TextHolderWidth = (.ColumnCollection(.Col).Width)

                .Text = LocalOutputObj.HeaderNoUnits
                Call .AutoSizeCol(UpDateCol)
                HeaderTextWidth = (.ColumnCollection(.Col).Width)

                If (HeaderTextWidth > TextHolderWidth) Then
                    .Text = LocalOutputObj.HeaderText3Lines(NewUnits)
                Else
                    .Text = LocalOutputObj(NewUnits)
                End If
            End If

            'resize column to adjust to data currect column
            Call .AutoSizeCol(UpDateCol)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        If TransientDataExists = True Then
            CloseMSOutputFiles()
        End If

        ArrangeFormOutput()
    End Sub

    Private Sub UnitChangeForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' KeyData carries the modifier flags above the key code. Dividing by &H10000 turns Shift,
        ' Control and Alt (&H10000, &H20000, &H40000) into 1, 2 and 4.
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then

        End If

    End Sub

    ''' <summary>
    ''' Maps an object type to the parameter definition indexed by OutputParameter. Summary tables
    ''' are further split by SummaryGridIndex.
    ''' </summary>
    Private Function GetOutputParameterObject(ByVal ObjType As ComponentData.objtypesEnum) As OutputParameter
        Select Case ObjType
            Case ComponentData.objtypesEnum.objtypePipe
                GetOutputParameterObject = ComponentData.PipeOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypePipeTransient
                GetOutputParameterObject = ComponentData.PipeTransOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypeJct
                GetOutputParameterObject = ComponentData.JctOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypeJctTransient
                GetOutputParameterObject = ComponentData.JctTransOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypePipeInternal
                GetOutputParameterObject = ComponentData.PipeInternalParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypePipeOptOutput
                GetOutputParameterObject = ComponentData.PipeOptOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypeForceSet
                GetOutputParameterObject = ComponentData.ForceSumOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypeSummaryTables
                Select Case SummaryGridIndex
                    Case Output_Form.summarygridEnum.summarygridPump
                        GetOutputParameterObject = ComponentData.PumpSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridValve
                        GetOutputParameterObject = ComponentData.ValveSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridHex
                        GetOutputParameterObject = ComponentData.HexSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridTank
                        GetOutputParameterObject = ComponentData.TankSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridPumpTrans
                        GetOutputParameterObject = ComponentData.PumpTransSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridValveTrans
                        GetOutputParameterObject = ComponentData.ValveTransSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridHexTrans
                        GetOutputParameterObject = ComponentData.HexTransSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridTankTrans
                        GetOutputParameterObject = ComponentData.TankTransSumOutputParams(OutputParameter)
                    Case Else
                        ' An unrecognised summary grid yields Nothing, and so does any object type
                        ' not listed here.
                        GetOutputParameterObject = Nothing
                End Select
            Case ComponentData.objtypesEnum.objtypeSlurryOutput
                GetOutputParameterObject = ComponentData.SlurryOutputParams(OutputParameter)

            Case ComponentData.objtypesEnum.objtypeSlurryTransient
                GetOutputParameterObject = ComponentData.SlurryTransOutputParams(OutputParameter)
        End Select
    End Function

    ''' <summary>
    ''' Returns the unit currently stored for this parameter, using the same type and summary-grid
    ''' mapping as GetOutputParameterObject but reading the display-order arrays.
    ''' </summary>
    Private Function GetParameterDisplayUnits(ByVal ObjType As ComponentData.objtypesEnum) As String
        Select Case ObjType
            Case ComponentData.objtypesEnum.objtypePipeTransient
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypePipe
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypeJct
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypeJctTransient
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderJctTrans(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypePipeInternal
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderPipeInternal(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypePipeOptOutput
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderPipeOpt(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypeSummaryTables
                Select Case SummaryGridIndex
                    Case Output_Form.summarygridEnum.summarygridPump
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridValve
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderValveSum(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridHex
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderHexSum(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridTank
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderTankSum(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridPumpTrans
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridValveTrans
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridHexTrans
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).OutputDisplayUnits
                    Case Output_Form.summarygridEnum.summarygridTankTrans
                        GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).OutputDisplayUnits
                    Case Else
                        ' An unrecognised summary grid yields an empty unit, and so does any
                        ' object type not listed here.
                        GetParameterDisplayUnits = ""
                End Select
            Case ComponentData.objtypesEnum.objtypeSlurryOutput
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits
            Case ComponentData.objtypesEnum.objtypeSlurryTransient
                GetParameterDisplayUnits = ComponentData.OutputData.DisplayOrderSlurryTrans(DisplayOrderIndex).OutputDisplayUnits
        End Select
    End Function

    ''' <summary>
    ''' Prepares the dialog from the caller-set fields. It sets LocalOutputObj, which the Change*
    ''' routines later use for UnitType when mapping the list text to an internal unit.
    ''' </summary>
    Private Sub Load_Values()
        Dim StartUpMessage As String
        Dim ParameterName As String
        Dim UnitTypeIndex As Integer
        Dim UnitsChanged As Boolean

        'Initialize ListBoxes when form is called for first time.
        LST_Units.BindStart()
        LST_Units.BindEnd()

        'finds which object call this form
        LocalOutputObj = GetOutputParameterObject(mvarObjType)

        ' Despite its name, this holds the current unit name; it is used for the header label and
        ' to preselect the list.
        ParameterName = GetParameterDisplayUnits(mvarObjType)

        'If ambient pressure is variable presure shouldnt be changed
        If (ComponentData.SystemData.AmbientPressureVariation > 0) Then
            ' With variable ambient pressure, changing a unit in family 6 is refused, the family
            ' this form converts with ConvertPressure.
            UnitTypeIndex = GetUnitFamilyIndexFromUnitName(ParameterName)
            If (UnitTypeIndex = 6) Then
                Me.Hide()

                StartUpMessage = "Cannot change pressure units if the ambient pressure varies with elevation. Please change the units in Output Control."

                ShowMessage(StartUpMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                ' Cancel is set so a ShowDialog caller can tell that no unit was applied.
                DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()

            End If
        End If

        With LocalOutputObj
            LBL_Grid.Text = .HeaderText(ParameterName)
            LBL_Description.Text = .Description

            ' UnitType -1 marks a parameter with no units. The header and description are shown,
            ' but the list stays empty and the sizing setup below is skipped.
            If .UnitType = -1 Then
                Exit Sub
            End If

            'get the currently used parameter unit
            Call LoadUnitsInList(LST_Units, .UnitType, True)

            'Change LST_Units listindex to the current select unit
            UnitsChanged = Change_ListBox_ListIndex(LST_Units, ParameterName, False, False, False)
        End With

        ' The sizing layout is applied after the normal load, then the fixed family's units are
        ' added to the list for the user to pick from.
        If mvarFormUsage = formusageEnum.formUsageSizingCostDB Then
            Call SetupFormForSizingCDBUsage()

            Dim SizingUnitFamily As UnitFamily_Cls
            If ObjType = -1 Then
                'Get a list of available output units for the selected unit type
                SizingUnitFamily = UnitFamily(22)

                ' Adds each unit's AlternateUnit text with its position k. BTN_OK_Click later maps
                ' that text back through GetRENVEVIAInternalUnit with the same family.
                For k As Integer = 1 To UnitFamily(22).NumUnits
                    LST_Units.AFTListAdd(SizingUnitFamily.UnitType(k).AlternateUnit, k)
                Next k

            ElseIf ObjType = 0 Then
                SizingUnitFamily = UnitFamily(35)
                For k As Integer = 1 To UnitFamily(35).NumUnits
                    LST_Units.AFTListAdd(SizingUnitFamily.UnitType(k).AlternateUnit, k)
                Next k

            End If
        End If

    End Sub

    ''' <summary>
    ''' Shrinks the dialog to the unit list and the OK and Cancel buttons for unit-picking usage.
    ''' </summary>
    Private Sub SetupFormForSizingCDBUsage()

        If ObjType = -1 Then
            ' "cancel" stays in LBL_Grid.Text unless OK replaces it with a unit name, so a caller
            ' reading the label after a cancel sees this text.
            LBL_Grid.Text = "cancel"
        ElseIf ObjType = 0 Then
            LBL_Grid.Text = "cancel"
        End If
        ' The list and OK button move up to where the hidden description was, and Cancel sits 5
        ' pixels below OK.
        LST_Units.Top = LBL_Description.Top
        BTN_OK.Top = LBL_Description.Top
        BTN_Cancel.Top = BTN_OK.Bottom + 5
        Me.Height = 140

        LBL_Description.Visible = False
        LBL_Grid.Visible = False
        BTN_UsePreferred.Visible = False

    End Sub

    ''' <summary>
    ''' Double-clicking a unit applies it exactly as the OK button does.
    ''' </summary>
    Private Sub LST_Units_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Units.DoubleClick
        BTN_OK_Click(BTN_OK, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Rebuilds the transient pipe grid column from the impulse results file at
    ''' FORMOutput.CurrentStep. Values are read in base units and converted to NewUnits here, then
    ''' the matching max/min grid is updated.
    ''' </summary>
    Private Sub ChangePipeTransientGrid_Impulse()
        Dim i As Integer
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ParameterID As Integer
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolder As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim NumRows As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim PipeIndex As Integer
        Dim SectionIndex As Long
        Dim Section As Long
        Dim UpDateCol As Integer
        Dim ResizeFactor As Single
        Dim UnitFamilyIndex As Integer

        'On the output setup form all columns need to be changed
        'through the parameter order listbox at once
        UpDateCol = ChangeColumn

        OldUnits = ComponentData.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits
        If EmptyString(OldUnits) Then
            Exit Sub
        End If

        'get the unit choice from the form and give the new units
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        'First change the display units of the displayorder pipe transient object
        'and then change the output grid.
        If OldUnits = NewUnits Then
            Exit Sub
        End If

        ComponentData.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits = NewUnits
        ParameterID = ComponentData.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).ParamID
        ' One grid row per output section of every pipe shown; the header row is excluded.
        NumRows = FORMOutput.GRD_TransientPipeOutput.Rows - 1

        Dim NewScenArray As String() = New String(NumRows) {}

        Dim CurrentTimeStep As Long
        CurrentTimeStep = FORMOutput.CurrentStep

        'Use Impulse results
        With TransOutFile
            Dim Type_Renamed As Integer, FileOpen As Boolean
            FileOpen = False
            Type_Renamed = -1
            ' The transient output file is opened here and closed after both fill passes, since
            ' every value is read from it.
            .OpenFile(False, Type_Renamed, FileOpen, False)

        End With

        ReDim TempValue(NumRows)

        ' The unit family of NewUnits decides whether a single multiplier can be used or each
        ' value needs its own conversion.
        UnitFamilyIndex = GetUnitFamilyIndexFromUnitName(NewUnits)

        ' Family 7 is converted value by value with ConvertTemperature, so no multiplier is set.
        If (UnitFamilyIndex = 7) Then
            ResizeFactor = -1

        ElseIf (UnitFamilyIndex <> 6) Then
            ' Other families, except 6, scale linearly, so one factor from the base unit to
            ' NewUnits is applied to every value.
            ResizeFactor = GetConversionFactor(UnitFamilyIndex, UnitFamily(UnitFamilyIndex).BaseUnit, NewUnits)
        Else

            ' Between two absolute pressure units the conversion is a pure scale, so converting 1
            ' gives the factor. Any other pair is converted value by value with ConvertPressure.
            If (IsPressAbsolute(UnitFamily(UnitFamilyIndex).BaseUnit) And IsPressAbsolute(NewUnits)) Then
                ResizeFactor = ConvertPressure(1, UnitFamily(UnitFamilyIndex).BaseUnit, NewUnits, -1)
            Else
                ResizeFactor = -1
            End If

        End If

        RowIndex = 0

        ' PipeIndexFromRow gives pipes in display order, so the rows of TempValue match the grid's
        ' row order.
        For PipeIndex = 1 To MaxPipeIndex

            i = PipeIndexFromRow(PipeIndex)

            With PipeObj(i)
                ' Pipes hidden from output have no rows, so they add nothing to RowIndex.
                If .ShowInOutput <> 0 Then
                    For SectionIndex = 1 To .NumTransientOutputSections
                        RowIndex = RowIndex + 1
                        Section = .TransientOutputSection(SectionIndex)
                        ' Read with unit "None", giving base-unit values that the conversion below
                        ' turns into NewUnits.
                        TempValue(RowIndex) = TransOutFile.GetSinglePipeTransWHValue(ParameterID, .Number, Section, 0, CurrentTimeStep, "None", False)

                        ' A positive factor means a linear family; otherwise the value goes
                        ' through the temperature or pressure routine chosen above.
                        If ResizeFactor > 0 Then
                            TempValue(RowIndex) = ResizeFactor * TempValue(RowIndex)

                        ElseIf UnitFamilyIndex = 7 Then
                            TempValue(RowIndex) = ConvertTemperature(TempValue(RowIndex), UnitFamily(UnitFamilyIndex).BaseUnit, NewUnits)

                        Else
                            TempValue(RowIndex) = ConvertPressure(TempValue(RowIndex), UnitFamily(UnitFamilyIndex).BaseUnit, NewUnits, -1)

                        End If
                    Next SectionIndex
                End If
            End With

        Next PipeIndex

        Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumRows, MaxValue, MinValue)

        RowIndex = 0
        ' The second pass walks pipes and sections in the same order as the first, so RowIndex
        ' points at the value computed for that row.
        For PipeIndex = 1 To MaxPipeIndex

            i = PipeIndexFromRow(PipeIndex)
            If PipeObj(i).ShowInOutput <> 0 Then
                For SectionIndex = 1 To PipeObj(i).NumTransientOutputSections
                    RowIndex = RowIndex + 1
                    ' A tab is appended to every value written to this grid.
                    TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits) & vbTab
                    FORMOutput.GRD_TransientPipeOutput.TextMatrix(RowIndex, UpDateCol) = TextHolder

                Next SectionIndex
            End If

        Next PipeIndex

        Call TransOutFile.CloseFile(False)

        With FORMOutput.GRD_TransientPipeOutput
            .Row = 0
            .Col = UpDateCol

            'check if unit change results in changing the wrapheader
            If ComponentData.OutputData.WrapHeaders = 0 Then
                ' This grid's headers index PipeTransOutputParams by ParameterID, unlike the
                ' max/min grid, which uses OutputParameter.
                .Text = ComponentData.PipeTransOutputParams(ParameterID).HeaderText(NewUnits)

            Else
                'wrap column headers
                ' Text is set to look at the vertical alignment
                .Text = ""

                'In an attempt to obtain the maximum column width for
                'either the unit or no unit option
                Call .AutoSizeCol(UpDateCol)

                TextHolderWidth = FORMOutput.GRD_TransientPipeOutput.ColumnCollection(.Col).Width

                .Text = ComponentData.PipeTransOutputParams(ParameterID).HeaderNoUnits
                Call .AutoSizeCol(UpDateCol)

                HeaderTextWidth = FORMOutput.GRD_TransientPipeOutput.ColumnCollection(.Col).Width

                If HeaderTextWidth > TextHolderWidth Then
                    .Text = ComponentData.PipeTransOutputParams(ParameterID).HeaderText3Lines(NewUnits)

                Else
                    .Text = ComponentData.PipeTransOutputParams(ParameterID)(NewUnits)
                End If
            End If

            'resize column to causes the grid to display properly
            Call .AutoSizeCol(UpDateCol)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        ' Runs after the display-order unit has been changed, with OldUnits passed so the max/min
        ' text can be converted from the unit it is currently shown in.
        Call ChangePipeTransientMaxMinGrid(NewUnits, OldUnits)

    End Sub

    ''' <summary>
    ''' Converts the max and min columns of the transient max/min grid by parsing their displayed
    ''' text in oldUnits and reformatting it in NewUnits. The results carry the rounding of that
    ''' text.
    ''' </summary>
    Private Sub ChangePipeTransientMaxMinGrid(ByRef NewUnits As String, ByRef oldUnits As String)
        ' A column value of 0 means this parameter has no max/min columns, so there is nothing to
        ' update.
        If ComponentData.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).TransMaxMinGridCol = 0 Then
            Exit Sub
        End If

        Dim TextHolderA As String
        Dim TextHolder As String
        Dim MaxArrayCount As Integer
        Dim ConversionFactorA As Single
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim NumRows As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim ColIndex As Integer
        Dim StartCol As Integer
        Dim EndCol As Integer
        Dim MaxOrMin As String
        Dim IsVelocity As Boolean
        Dim HalfColIndex As Integer
        Dim TempValueData As Single

        ' Families 6 and 7 use ConvertPressure and ConvertTemperature below, so their factor is
        ' just 1. Other families get a single old-to-new factor.
        If ComponentData.PipeTransOutputParams(OutputParameter).UnitType = 6 Or ComponentData.PipeTransOutputParams(OutputParameter).UnitType = 7 Then
            ConversionFactorA = 1
        Else
            'Get conversion Factor
            ConversionFactorA = GetConversionFactor(ComponentData.PipeTransOutputParams(OutputParameter).UnitType, oldUnits, NewUnits)
        End If

        'Set Columns to be changed
        With FORMOutput.GRD_TransientPipeMaxMin

            ' Data rows only; TempValue is indexed 1..NumRows to match.
            NumRows = .Rows - 1

            ReDim TempValue(NumRows)

            ' Max/min type 0 places the min column 2 after the max; other types place it 3 after.
            If ComponentData.OutputData.MaxMinTransientType = 0 Then
                MaxArrayCount = 2
            Else
                MaxArrayCount = 3
            End If

            StartCol = ComponentData.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).TransMaxMinGridCol
            EndCol = StartCol + MaxArrayCount

            ' Visits exactly two columns, the max then the min. Example: StartCol 1 with type 0
            ' visits columns 1 and 3; with type 1 it visits columns 1 and 4.
            For ColIndex = StartCol To EndCol Step MaxArrayCount

                'Set column to be changed (current column)
                .Col = ColIndex

                IsVelocity = False

                ' For parameter 14, columns come in pairs, and an even half-index marks a
                ' percentage column that keeps its values unconverted. Example: column 3 gives
                ' (3+1)\2 = 2, which is even, while column 1 gives 1.
                If Me.OutputParameter = 14 Then
                    HalfColIndex = (ColIndex + 1) \ 2

                    If IsEvenNumber(HalfColIndex) Then
                        IsVelocity = True
                        ConversionFactorA = 1
                    End If
                End If

                'Change the new units in the current column
                For RowIndex = 1 To NumRows
                    ' The displayed text is the source value, so it must be in oldUnits when this
                    ' runs.
                    TextHolderA = .TextMatrix(RowIndex, ColIndex)

                    ' Cells showing the localized N/A text get the matching special flag, which
                    ' survives reformatting as marker text.
                    If TextHolderA = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", "") Then
                        TempValue(RowIndex) = GetSpecialOutputFlags(3, False)
                        Continue For
                    End If

                    ' Unit types 6, 11 and 12 go through ConvertPressure and type 7 through
                    ' ConvertTemperature. Other types are scaled by ConversionFactorA.
                    Select Case ComponentData.PipeTransOutputParams(OutputParameter).UnitType
                        Case 6, 11, 12
                            TempValueData = CSingle(TextHolderA, False, False)
                            TempValue(RowIndex) = ConvertPressure(TempValueData, oldUnits, NewUnits, -1)
                        Case 7
                            TempValueData = CSingle(TextHolderA, False, False)
                            TempValue(RowIndex) = ConvertTemperature(TempValueData, oldUnits, NewUnits)
                        Case Else
                            TempValue(RowIndex) = ConversionFactorA * CSingle(TextHolderA, False, False)
                    End Select
                Next RowIndex

                ' Extremes are taken per column, so the max and min columns are formatted
                ' independently.
                Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumRows, MaxValue, MinValue)

                For RowIndex = 1 To NumRows

                    If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                        TextHolder = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)
                    Else
                        TextHolder = GetSpecialOutputText(TempValue(RowIndex))
                    End If

                    .TextMatrix(RowIndex, ColIndex) = TextHolder
                Next RowIndex

                ' The header prefix depends on the column position. With parameter 14 the even
                ' half-index columns get "Max. Pct." and the others "Max.".
                If Me.OutputParameter = 14 Then

                    HalfColIndex = ((ColIndex + 1) \ 2)

                    If IsEvenNumber(HalfColIndex) Then
                        MaxOrMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                    Else
                        MaxOrMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                    End If

                ElseIf ComponentData.OutputData.MaxMinTransientType = 0 Then
                    ' With two-column spacing, positions 1 and 3 in each group of 4 are the max
                    ' and min headers.
                    If .Col Mod 4 = 1 Then
                        MaxOrMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                    ElseIf .Col Mod 4 = 3 Then
                        MaxOrMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                    End If
                ElseIf ComponentData.OutputData.MaxMinTransientType = 1 Then
                    ' With three-column spacing, positions 1 and 4 in each group of 6 are the max
                    ' and min headers.
                    If .Col Mod 6 = 1 Then
                        MaxOrMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                    ElseIf .Col Mod 6 = 4 Then
                        MaxOrMin = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                    End If
                End If

                ' A space separates the prefix from the parameter header.
                MaxOrMin = MaxOrMin & " "

                .Row = 0

                If ComponentData.OutputData.WrapHeaders = 0 Then
                    TextHolder = MaxOrMin & ComponentData.PipeTransOutputParams(OutputParameter).HeaderText(NewUnits)
                    ' Percentage columns drop the trailing parenthetical (the unit) from the
                    ' header.
                    If Not IsVelocity Then
                        .Text = TextHolder
                    Else
                        .Text = RemoveEndParentheticalString(TextHolder)
                    End If
                Else
                    .Text = ""

                    ' As in the other grids, the blank-header width is compared with the no-units
                    ' header width to choose between the three-line header and the normal one.
                    Call .AutoSizeCol(.Col)
                    TextHolderWidth = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width

                    .Text = MaxOrMin & ComponentData.PipeTransOutputParams(OutputParameter).HeaderNoUnits
                    Call .AutoSizeCol(ColIndex)

                    HeaderTextWidth = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width

                    If HeaderTextWidth > TextHolderWidth Then
                        TextHolder = MaxOrMin & ComponentData.PipeTransOutputParams(OutputParameter).HeaderText3Lines(NewUnits)

                        If Not IsVelocity Then
                            .Text = TextHolder
                        Else
                            .Text = RemoveEndParentheticalString(TextHolder)
                        End If
                    Else
                        TextHolder = MaxOrMin & ComponentData.PipeTransOutputParams(OutputParameter)(NewUnits)
                        If Not IsVelocity Then
                            .Text = TextHolder
                        Else
                            .Text = RemoveEndParentheticalString(TextHolder)
                        End If
                    End If

                    Call .AutoSizeCol(.Col)
                End If
            Next ColIndex

            .Row = -1
            .Col = -1

            .TopRow = 1
            .LeftCol = 1
        End With

        Call ArrangeFormOutput()

    End Sub

    ''' <summary>
    ''' Converts the pipe-opt grid column in place from the text it shows: special texts are mapped
    ''' to flags and numbers are converted from OldUnits to NewUnits, then all cells are
    ''' reformatted.
    ''' </summary>
    Private Sub ChangePipeOptOutputGrid()
        Dim NewUnits As String
        Dim OldUnits As String
        Dim ConversionFactor As Single
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim TextHolderA As String
        Dim TextHolderWidth As Integer
        Dim HeaderTextWidth As Integer
        Dim NumRows As Integer
        Dim TempValue() As Double
        Dim RowIndex As Integer
        Dim TempValueData As Single

        'Have to set grid mouse down col. because of an apparent bug in C1FlexGrid
        FORMOutput.GRD_PipeOptOutput.Col = FORMOutput.GRD_PipeOptOutput.MouseDownCol

        ' NewUnits is the internal name for the chosen list text, or "" if the list text is empty.
        NewUnits = If(String.IsNullOrEmpty(LST_Units.Text), "", GetRENVEVIAInternalUnit(LocalOutputObj.UnitType, LST_Units.Text.Trim))

        OldUnits = ComponentData.OutputData.DisplayOrderPipeOpt(DisplayOrderIndex).OutputDisplayUnits

        If EmptyString(OldUnits) Then
            Exit Sub
        End If
        ' The new unit is stored before conversion, so OldUnits must be read first; this routine
        ' has no check for unchanged units.
        ComponentData.OutputData.DisplayOrderPipeOpt(DisplayOrderIndex).OutputDisplayUnits = NewUnits
        'Get conversion Factor
        ConversionFactor = GetConversionFactor(ComponentData.PipeOptOutputParams(OutputParameter).UnitType, OldUnits, NewUnits)

        With FORMOutput.GRD_PipeOptOutput
            'Find the number of rows
            NumRows = .Rows - 1

            'Dimension the array
            ReDim TempValue(NumRows)

            'Change the new units in the current column
            For RowIndex = 1 To NumRows
                ' Cells are read and written through .Row and .Text, so the column comes from the
                ' current column set from MouseDownCol above.
                .Row = RowIndex

                TextHolderA = .Text

                ' Each localized special text maps back to its own flag (3, 4, 1, 2), so the
                ' formatting pass below turns it back into the same text.
                If TextHolderA = GetSpecialOutputTextNA() Then
                    TempValue(RowIndex) = GetSpecialOutputFlags(3, False)

                ElseIf TextHolderA = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "") Then
                    TempValue(RowIndex) = GetSpecialOutputFlags(4, False)

                ElseIf TextHolderA = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See General", "", "", "", "", "", "") Then
                    TempValue(RowIndex) = GetSpecialOutputFlags(1, False)

                ElseIf TextHolderA = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See Losses", "", "", "", "", "", "") Then
                    TempValue(RowIndex) = GetSpecialOutputFlags(2, False)

                Else
                    Select Case ComponentData.PipeOptOutputParams(OutputParameter).UnitType
                        Case 6, 11, 12
                            TempValueData = CSingle(.Text, False, False)
                            TempValue(RowIndex) = ConvertPressure(TempValueData, OldUnits, NewUnits, -1)
                        Case 7
                            TempValueData = CSingle(.Text, False, False)
                            TempValue(RowIndex) = ConvertTemperature(TempValueData, OldUnits, NewUnits)
                        Case Else
                            TempValue(RowIndex) = ConversionFactor * CSingle(.Text, False, False)
                    End Select
                End If
            Next RowIndex

            ' The extremes of the converted column feed FormattedNumber, just as in the other
            ' grids.
            Call Find_MaxMin_AbsoluteValues_In_Array(TempValue, NumRows, MaxValue, MinValue)

            'Fill the grid with the new unit values
            For RowIndex = 1 To NumRows
                .Row = RowIndex

                If TempValue(RowIndex) > GetSpecialOutputFlags(0, True) Then
                    .Text = FormattedNumber(TempValue(RowIndex), MaxValue, MinValue, ComponentData.OutputData.Digits)
                Else
                    .Text = GetSpecialOutputText(TempValue(RowIndex))
                End If

            Next RowIndex

            'Changes the headers
            .Row = 0

            If ComponentData.OutputData.WrapHeaders = 0 Then
                .Text = ComponentData.PipeOptOutputParams(OutputParameter).HeaderText(NewUnits)
            Else

                .Text = ""
                ' AutoSizeCols sizes every column, but only the current column's width is compared
                ' when choosing the header form.
                Call .AutoSizeCols()
                TextHolderWidth = FORMOutput.GRD_PipeOptOutput.ColumnCollection(.Col).Width

                .Text = ComponentData.PipeOptOutputParams(OutputParameter).HeaderNoUnits
                Call .AutoSizeCols()

                HeaderTextWidth = FORMOutput.GRD_PipeOptOutput.ColumnCollection(.Col).Width

                If HeaderTextWidth > TextHolderWidth Then
                    .Text = ComponentData.PipeOptOutputParams(OutputParameter).HeaderText3Lines(NewUnits)
                Else
                    .Text = ComponentData.PipeOptOutputParams(OutputParameter)(NewUnits)
                End If
            End If

            'resize column to adjust to data currect column
            Call .AutoSizeCols()

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        Call ArrangeFormOutput()
    End Sub

    ''' <summary>
    ''' Fonts and the control box are set first, then Load_Values reads the caller-set fields, so
    ''' those fields must be assigned before the form is shown.
    ''' </summary>
    Private Sub UnitChangeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetFonts(Me)
        Call AddOrRemoveControlBox(Me, False)

        ' Only while the list boxes are not yet marked as initialized does the form take the
        ' system WindowText colour.
        If RENVEVIAListBoxesInitialized = False Then
            Me.ForeColor = System.Drawing.SystemColors.WindowText
        End If

        Call Load_Values()
    End Sub

    ''' <summary>
    ''' Selects the preferred unit for this parameter's family in the list. Nothing is applied until
    ''' OK is pressed.
    ''' </summary>
    Private Sub BTN_UsePreferred_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_UsePreferred.Click

        'Load NewUnits variable with current preferred parameter unit
        Dim NewUnits As String
        Dim ListIndex As Integer

        ' When EXE_Mode is set, errors in this handler are skipped instead of raised.
        If EXE_Mode Then On Error Resume Next

        'Change LocalOutputObj to the output object on this form
        Select Case mvarObjType
            ' Only these object types refresh LocalOutputObj here; for others the object chosen at
            ' load is kept.
            Case ComponentData.objtypesEnum.objtypePipe
                LocalOutputObj = ComponentData.PipeOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypeJct
                LocalOutputObj = ComponentData.JctOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypePipeOptOutput
                LocalOutputObj = ComponentData.PipeOptOutputParams(OutputParameter)
            Case ComponentData.objtypesEnum.objtypeSummaryTables
                Select Case SummaryGridIndex
                    Case Output_Form.summarygridEnum.summarygridPump
                        LocalOutputObj = ComponentData.PumpSumOutputParams(OutputParameter)
                    Case Output_Form.summarygridEnum.summarygridPumpTrans
                        LocalOutputObj = ComponentData.PumpTransSumOutputParams(OutputParameter)
                    Case Else
                        ' Summary grids other than the two pump grids leave the selection
                        ' unchanged.
                        Exit Sub
                End Select
            Case ComponentData.objtypesEnum.objtypeSlurryOutput
                LocalOutputObj = ComponentData.SlurryOutputParams(OutputParameter)

            Case ComponentData.objtypesEnum.objtypeSlurryTransient
                LocalOutputObj = ComponentData.SlurryTransOutputParams(OutputParameter)

        End Select

        With LocalOutputObj

            ' A parameter with no units has no preferred unit to select.
            If (.UnitType = -1) Then
                Exit Sub
            End If

            'Set a string to the preferred unit
            NewUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)


            ' Looks up the preferred unit among the listed entries; an index of -1 or less leaves
            ' the current selection as it is.
            ListIndex = Find_ListBox_ListIndex(LST_Units, NewUnits, False, False)

            'If or when it is found, the the new units value is selected.
            If ListIndex > -1 Then
                LST_Units.SelectedIndex = ListIndex
            End If
        End With
    End Sub

End Class
