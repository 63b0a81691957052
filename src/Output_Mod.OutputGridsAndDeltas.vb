' Helpers for the output window: they decide which junction types and output groups have anything
' to show, name the output groups, copy the selected list or grid contents to the clipboard, apply
' the chosen parameter display states, show or hide the output areas and grids on FORMOutput, and
' keep the junction delta list consistent. Most of the work reads or changes shared module-level
' state: JctObj, PipeOutputParams, JctOutputParams and the JctDeltas array with its NumJctDeltas
' count, all walked from index 1. ArrangeFormOutput drives the layout by calling SizeOutputGrids
' and then hiding grids that hold no data rows. Most routines route runtime errors to
' CycleErrorHandler through On Error.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.ServiceModel
Imports DevExpress.XtraEditors
Imports System.Text
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraVerticalGrid

Partial Module Output_Mod
	'UPGRADE_NOTE: DefBool A-Z statement was removed. Variables which were declared with the DefBoolean type were assigned the Boolean data type. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFB51C-F1C4-48DC-8403-DDAD6677FBB2"'

    Friend Function IsAtleastOneShown(ByRef JctType As Integer, ByRef WindowType As Integer) As Boolean
        Dim I As Integer

        On Error GoTo ErrHand

        ' When the type has no components the junction list is not scanned at all and the answer
        ' is False.
        If NumberOfComponentTypes(JctType) = 0 Then
            IsAtleastOneShown = False
        Else
            IsAtleastOneShown = False
            For I = 1 To MaxJctIndex
                If JctObj(I).JctType = JctType Then
                    ' Only window type 3 (checked against ShowInOutput) and 2 (checked against
                    ' ShowInModelData) can give True; any other WindowType leaves the result False
                    ' even for matching junctions.
                    Select Case WindowType
                        Case Is = 3
                            If JctObj(I).ShowInOutput Then
                                IsAtleastOneShown = True
                                Exit For
                            End If
                        Case Is = 2
                            If JctObj(I).ShowInModelData Then
                                IsAtleastOneShown = True
                                Exit For
                            End If
                    End Select
                End If
            Next 'I
        End If

        Exit Function
' An error inside the loop returns whatever result was last assigned, which is False unless a
' match was already found.
ErrHand:

        CycleErrorHandler()
    End Function
    ''' <summary>
    ''' Returns True as soon as one pipe or junction output parameter belongs to Group and has a
    ''' DisplayStatus of zero or more.
    ''' </summary>
    Friend Function IsOutputGroupUsed(ByRef Group As Integer, ByRef PipeOrJct As objtypesEnum) As Boolean
        Dim Idx As Integer

        'UPGRADE_WARNING: On Error GoTo 0 had no effect in previous versions of VB.NET. For more information, see: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="24EE1DC2-8466-40FE-9D46-A4571E4CC0F4"'
        On Error GoTo ErrHand

        IsOutputGroupUsed = False

        ' Only objtypePipe selects the pipe parameter table; every other enum value is treated as
        ' a junction.
        If PipeOrJct = objtypesEnum.objtypePipe Then
            For Idx = 1 To NumOfPipeParams
                With PipeOutputParams(Idx)
                    ' Both parts are always evaluated because And does not short-circuit, which is
                    ' harmless here since both are plain field reads.
                    If .OutputGroup = Group And .DisplayStatus >= 0 Then
                        IsOutputGroupUsed = True
                        Exit For
                    End If
                End With
            Next
        Else
            For Idx = 1 To NumOfJctParams
                With JctOutputParams(Idx)
                    If .OutputGroup = Group And .DisplayStatus >= 0 Then
                        IsOutputGroupUsed = True
                        Exit For
                    End If
                End With
            Next
        End If

        Exit Function
ErrHand:

        CycleErrorHandler()
    End Function
    ''' <summary>
    ''' Maps group numbers 1 to 12 to fixed labels; any other number matches no Case and the
    ''' function returns Nothing.
    ''' </summary>
    Friend Function GetOutputGroupName(ByRef Group As Integer) As String

        Select Case Group
            Case Is = 1
                GetOutputGroupName = "Pressure"
            Case Is = 2
                GetOutputGroupName = "Flow"
            Case Is = 3
                GetOutputGroupName = "Temperature"
            Case Is = 4
                GetOutputGroupName = "Enthalpy"
            Case Is = 5
                GetOutputGroupName = "Density"
            Case Is = 6
                GetOutputGroupName = "Entropy"
            Case Is = 7
                GetOutputGroupName = "Transport"
            Case Is = 8
                GetOutputGroupName = "Fluid"
            Case Is = 9
                GetOutputGroupName = "Geometry"
            Case Is = 10
                GetOutputGroupName = "Thermal"
            Case Is = 11
                GetOutputGroupName = "Sizing"
            Case Is = 12
                GetOutputGroupName = "Other"
        End Select

    End Function
	''' <summary>
	''' Copies the selection of the active control on FORMOutput to the clipboard: a ListBox gives
	''' one selected item per line, and a C1FlexGridClassic gives tab-separated cells with one row
	''' per line; any other active control leaves the clipboard empty.
	''' </summary>
	Friend Sub OutputEditCopy()
		Dim RowIdx As Integer
		Dim ColIdx As Integer
		Dim StartRow As Integer
		Dim EndRow As Integer
		Dim StartCol As Integer
		Dim EndCol As Integer
		Dim msg As String
		Dim ReturnValue As Integer
		Dim TempString As System.Text.StringBuilder
		
		'UPGRADE_WARNING: On Error GoTo 0 had no effect in previous versions of VB.NET. For more information, see: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="24EE1DC2-8466-40FE-9D46-A4571E4CC0F4"'
		On Error GoTo ErrHand
		
		' Demo option 1 blocks copying entirely and returns before the clipboard is touched.
		If DemoType = 1 Then
			msg = "You cannot copy output to clipboard in Demo Option 1."
			ReturnValue = ShowMessage(msg, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.DEFAULT, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
			Exit Sub
		End If
		
		TempString = New System.Text.StringBuilder
		
		' Items are walked in display order and only those found in SelectedIndices are kept, each
		' ended by CRLF.
		If TypeOf FORMOutput.ActiveControl Is System.Windows.Forms.ListBox Then
			Dim list As System.Windows.Forms.ListBox = CType(FORMOutput.ActiveControl, System.Windows.Forms.ListBox)
			With list
				For RowIdx = 0 To .Items.Count - 1
					If .SelectedIndices.Contains(RowIdx) Then
						TempString.Append(.Items(RowIdx).ToString & vbCrLf)
					End If
				Next 
			End With
		ElseIf TypeOf FORMOutput.ActiveControl Is C1FlexGridClassic Then 
            Dim grid As C1FlexGridClassic = CType(FORMOutput.ActiveControl, C1FlexGridClassic)

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			
			With grid
				StartRow = .Row
				EndRow = .RowSel
				' For example, in a grid with rows 0 to 4, a selection from Row 1 to RowSel 4 is
				' widened to start at row 0, so the header row is copied as well.
				If StartRow = 1 And EndRow = (.Rows - 1) Then
					'Determine if all rows are selected. If so, set first row to zero to force entire grid
					'If a user selects something in the grid, clicks in the left most irrelevant column,
					'then hits ctrl-a, only one row is selected.  The code is designed this way to deal
					'with this situation which also required a fix to is_flxGrid1_EnterCell.
					StartRow = 0
				End If
				StartCol = .Col
				EndCol = .ColSel
				' Columns are widened the same way: a selection from column 1 to the last column
				' also takes in column 0.
				If StartCol = 1 And EndCol = (.Cols - 1) Then
					'Determine if all columns are selected.  If so, set the first col to zero to force everything
					StartCol = 0
				End If
				For RowIdx = StartRow To EndRow
					' Hidden rows inside the selection are skipped completely, so they leave no
					' empty line in the copied text.
					If Not .get_RowHidden(RowIdx) Then
						'Only copy info if row is visible
						For ColIdx = StartCol To EndCol
							' Header text in row 0 is passed through RemoveNotesCRLF with a space
							' argument, while data cells are copied as they stand.
							If RowIdx = 0 Then
								TempString.Append(CommonStrings.RemoveNotesCRLF(.get_TextMatrix(RowIdx, ColIdx), " ", True))
							Else
								TempString.Append(.get_TextMatrix(RowIdx, ColIdx))
							End If
							' Cells are joined with tabs and the last cell of each row gets CRLF,
							' so the text pastes into a spreadsheet as a grid.
							If ColIdx < EndCol Then
								TempString.Append(vbTab)
							Else
								TempString.Append(vbCrLf)
							End If
						Next 
					End If
				Next 
			End With
			
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
 
		End If
		
		' The clipboard is cleared even when nothing was gathered, so an empty selection wipes the
		' previous clipboard contents.
		My.Computer.Clipboard.Clear()
		If TempString.Length > 0 Then
			My.Computer.Clipboard.SetText(TempString.ToString)
		End If

        Exit Sub
ErrHand:

        CycleErrorHandler()
    End Sub
    Public Function PipeParameterText(Index As Integer) As String
        PipeParameterText = PipeOutputParams(Index).OutputCtrlName
    End Function
	''' <summary>
	''' Builds a "|"-separated list: the text for value 0, followed by the texts from
	''' pipeTransOutFileInOut through 5.
	''' </summary>
	Friend Function PipeSectionOutfileGridCombo() As String
		Dim j As Integer
		Dim TempString As String
		
		TempString = "|"
		PipeSectionOutfileGridCombo = GetPipeSectionOutfileText(0)
		For j = pipeTransOutFileEnum.pipeTransOutFileInOut To 5
			PipeSectionOutfileGridCombo = PipeSectionOutfileGridCombo & TempString & GetPipeSectionOutfileText(j)
		Next j
		
	End Function
	''' <summary>
	''' Rebuilds each parameter's DisplayStatus from the display list: every shown parameter is
	''' cleared back to ParamNotAvailable, then the first NumShown entries of LocalDisplay are
	''' promoted again.
	''' </summary>
	Friend Sub SetOutputParamDisplayStatus(ByRef LocalOutputParams() As OutputParameter, ByRef NumParams As Integer, ByRef LocalDisplay() As OutputDisplayStruct, ByRef NumShown As Integer)
		Dim ParamID, index As Integer
		
		'UPGRADE_WARNING: On Error GoTo 0 had no effect in previous versions of VB.NET. For more information, see: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="24EE1DC2-8466-40FE-9D46-A4571E4CC0F4"'
		On Error GoTo ErrHand
		
		'Deselect all parameters from being displayed
		For index = 1 To NumParams
			With LocalOutputParams(index)
				' Statuses at or below ParamNotAvailable are left alone here, and the promotion
				' step below never changes them.
				If .DisplayStatus > ParamNotAvailable Then
					.DisplayStatus = ParamNotAvailable
				End If
			End With
		Next 
		
		'Select those parameters which are chosen to be displayed
		For index = 1 To NumShown
			ParamID = LocalDisplay(index).ParamID
			With LocalOutputParams(ParamID)
				' A ParamNotAvailable parameter becomes ParamDisplay; if the same ParamID appears
				' twice in LocalDisplay, the second pass moves it on to ParamFrozen.
				If .DisplayStatus = ParamNotAvailable Then
					.DisplayStatus = ParamDisplay
				ElseIf .DisplayStatus = ParamDisplay Then 
					.DisplayStatus = ParamFrozen
				End If
			End With
		Next index
		
		Exit Sub
ErrHand:

		CycleErrorHandler()
	End Sub
    ''' <summary>
    ''' Shows or hides the general, pipe and junction areas of FORMOutput and the grid behind each
    ''' tab page, then points each visible area at its model data tab and applies border layout 3 to
    ''' the three tab controls.
    ''' </summary>
    Public Sub SizeOutputGrids(ByRef ShowGeneralArea As Boolean, ByRef ShowPipeArea As Boolean, ByRef ShowJunctionArea As Boolean)
        Dim slice As Single
		Dim TabNum As Integer
		Dim NumAreasVisible As Integer
		Dim Param As Integer
		Dim Dflt As Boolean
		Dim ReturnValue As Integer
		Dim ShowGraphCtrl, ShowTimeSlider, ShowTimeStepCtrl As Boolean
		Dim FreeSpace As Single
		Dim i, J As Integer
		Dim ShowLayout As Integer
		Dim TABCtrl As Object
        Dim TABIdx As Integer
        Dim NumTabs As Integer

		FORMOutput.s1.Visible = ShowGeneralArea
		FORMOutput.s2.Visible = ShowPipeArea
        'UPGRADE_WARNING: On Error GoTo 0 had no effect in previous versions of VB.NET. For more information, see: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="24EE1DC2-8466-40FE-9D46-A4571E4CC0F4"'
        On Error GoTo ErrHand


        ShowGraphCtrl = False
        ShowLayout = False
        'UPGRADE_WARNING: Dflt has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        Dflt = True
        ReturnValue = 0

		' The time-step strip is only used for XTS transient runs, and it reserves 22 units of
		' form height.
		If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
			ShowTimeStepCtrl = True
			FreeSpace = 22
		Else
			ShowTimeStepCtrl = False
			FreeSpace = 0
		End If
		'Determine how many output areas are visible
		NumAreasVisible = 0
        If ShowGeneralArea = True Then NumAreasVisible = NumAreasVisible + 1
        If ShowPipeArea = True Then NumAreasVisible = NumAreasVisible + 1
        If ShowJunctionArea = True Then NumAreasVisible = NumAreasVisible + 1
		
		'Determine Height of grids
		slice = Int(((FORMOutput.ClientRectangle.Height - FreeSpace) / NumAreasVisible))
		
        With FORMOutput
            'UPGRADE_WARNING: Form property FORMOutput.TAB_GeneralOutput.Visible has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            .P1.Visible = ShowGeneralArea
            .TAB_GeneralOutput.Visible = ShowGeneralArea
            .LST_GeneralOutput.Visible = ShowGeneralArea
            .TREE_Warnings.Visible = ShowGeneralArea
            .TREE_DesignAlerts.Visible = ShowGeneralArea

            ' The constant (False Or False) makes this expression False, so this list stays hidden
            ' whatever ShowGeneralArea is.
            .LST_SonicChoking.Visible = ShowGeneralArea And (False Or False)
            If True Or False Then
                'UPGRADE_WARNING: Couldn't resolve default property of object FORMMDI.pfaAccess. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                    .LST_PFA.Visible = ShowGeneralArea
                Else
                    .LST_PFA.Visible = False
                End If
            Else
                .LST_PFA.Visible = False
            End If

            ' The event message lists are only touched when their Tag is "1"; otherwise their
            ' current visibility is kept.
            If .LST_EventMessagesByJct.Tag = "1" Then .LST_EventMessagesByJct.Visible = ShowGeneralArea
            If .LST_EventMessagesByTime.Tag = "1" Then .LST_EventMessagesByTime.Visible = ShowGeneralArea

            'UPGRADE_WARNING: Form property FORMOutput.TAB_PipeOutput.Visible has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            .P2.Visible = ShowPipeArea
            .TAB_PipeOutput.Visible = ShowPipeArea
            ' The transient slider and step buttons start hidden and are shown again only if a
            ' transient tab is found in the loop below.
            .SLD_TransientGrid.Visible = False 'default setting
            .pnlPipeTimeSlider.Visible = False 'default setting
            .BTN_TransientGrid_BackOne.Visible = False 'default setting
            .BTN_TransientGrid_ForwardOne.Visible = False 'default setting
            .BTN_TransientGrid_ToBeginning.Visible = False 'default setting
            .BTN_TransientGrid_ToEnd.Visible = False 'default setting

            NumTabs = .TAB_PipeOutput.TabPages.Count - 1
            For TabIdx = 0 To NumTabs
                'Determine Actual Data Item corresponding to the TAB selected
                TABCtrl = .TAB_PipeOutput.TabPages.Item(TabIdx)
                ' Each tab page's Tag, read as an integer, identifies which grid belongs to that
                ' page; unrecognised pipe tags fall through to GRD_PipeOutput.
                TabNum = CInteger(TABCtrl.Tag, False)
                Select Case TabNum
                    Case Is = TabPipeInternal
                        .GRD_PipeInternal.Visible = ShowPipeArea And (False Or False)
                    Case Is = TabPipeComposition
                        .GRD_PipeComposition.Visible = ShowPipeArea And (False Or False)
                    Case Is = TabPipeConstraints
                        .GRD_PipeConstraints.Visible = ShowPipeArea
                    Case Is = TabPipeOptionalOutput
                        .GRD_PipeOptOutput.Visible = ShowPipeArea
                    Case Is = TabPipeDBSource
                        .GRD_PipeDBSource.Visible = ShowPipeArea
                    Case TabPipeHeatTransfer
                        .GRD_PipeHeatTransfer.Visible = ShowPipeArea
                    Case TabPipeTransient
                        .GRD_TransientPipeOutput.Visible = ShowPipeArea
                        ' The constant (True Or False) makes these lines the same as assigning
                        ' ShowPipeArea.
                        .SLD_TransientGrid.Visible = ShowPipeArea And (True Or False)
                        .pnlPipeTimeSlider.Visible = ShowPipeArea And (True Or False)
                        .BTN_TransientGrid_BackOne.Visible = ShowPipeArea And (True Or False)
                        .BTN_TransientGrid_ForwardOne.Visible = ShowPipeArea And (True Or False)
                        .BTN_TransientGrid_ToBeginning.Visible = ShowPipeArea And (True Or False)
                        .BTN_TransientGrid_ToEnd.Visible = ShowPipeArea And (True Or False)
                    Case TabPipeMaxMin
                        .GRD_TransientPipeMaxMin.Visible = ShowPipeArea
                    Case TabPipeResultantForce
                        .GRD_ForceSummary.Visible = ShowPipeArea
                    Case Else
                        .GRD_PipeOutput.Visible = ShowPipeArea

                End Select
            Next

            'UPGRADE_WARNING: Form property FORMOutput.TAB_JunctionOutput.Visible has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            .P3.Visible = ShowJunctionArea
            .TAB_JunctionOutput.Visible = ShowJunctionArea
            NumTabs = .TAB_JunctionOutput.TabPages.Count - 1
            For TabIdx = 0 To NumTabs
                'Determine Actual Data Item corresponding to the TAB selected
                TABCtrl = .TAB_JunctionOutput.TabPages.Item(TabIdx)
                TabNum = CInteger(TABCtrl.Tag, False)
				If TabNum = TabJunctionLoss Then
                    .GRD_JunctionLoss.Visible = ShowJunctionArea
                ElseIf TabNum = TabJunctionComposition Then 
                    .GRD_JctComposition.Visible = ShowJunctionArea And (False Or False)
                ElseIf TabNum = TabJctDBSource Then 
                    .GRD_JunctionDBSource.Visible = ShowJunctionArea
                ElseIf TabNum = TabJunctionTransient Then 
                    .GRD_JunctionTransient.Visible = ShowJunctionArea
                Else
                    ' Tags at or below TabJunctionConstraints are turned into an index into
                    ' GRDLST_JunctionConstraints through Abs(TabNum + ProtectedOutputTab); higher
                    ' tags index GRDLST_JunctionOutput directly.
                    If TabNum <= TabJunctionConstraints Then
                        TabNum = Math.Abs(TabNum + ProtectedOutputTab)
                        .GRDLST_JunctionConstraints(TabNum).Visible = ShowJunctionArea
                    Else
                        .GRDLST_JunctionOutput(TabNum).Visible = ShowJunctionArea
                    End If
                End If
            Next

            'UPGRADE_WARNING: Form property FORMOutput.PIC_TimeStep.Visible has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            .PIC_TimeStep.Visible = ShowTimeStepCtrl
            If ShowTimeStepCtrl = True Then
                .LBL_TimeStep.Visible = True
                .SLD_TimeStep.Visible = True
                .BTN_TimeStep_ToBeginning.Visible = True
                .BTN_TimeStep_BackOne.Visible = True
                .BTN_TimeStep_ForwardOne.Visible = True
                .BTN_TimeStep_ToEnd.Visible = True
            End If
        End With

		' Each area that is shown is switched to its model data tab.
		If ShowGeneralArea Then SetGeneralToTab(TabModelData)
		If ShowPipeArea Then
            With FORMOutput
				' The current cell is moved to the header cell first, because CellLeft and
				' CellHeight report on the current cell and set the slider's left edge and height.
				.GRD_TransientPipeOutput.Row = 0
				.GRD_TransientPipeOutput.Col = 0
				.SLD_TransientGrid.Left = .GRD_TransientPipeOutput.Left + .GRD_TransientPipeOutput.CellLeft + 1
				.SLD_TransientGrid.Height = .GRD_TransientPipeOutput.Height - .GRD_TransientPipeOutput.CellHeight - 4
                ' The current cell then moves to the first data row, when one exists, so that
                ' CellTop places the slider's top just below the header; this leaves the grid's
                ' current row at 1.
                If .GRD_TransientPipeOutput.Rows > 1 Then .GRD_TransientPipeOutput.Row = 1
                .SLD_TransientGrid.Top = .GRD_TransientPipeOutput.Top + .GRD_TransientPipeOutput.CellTop + 2
				.SLD_TransientGrid.Width = 19
			End With
			SetPipeGridToTab(TabModelData)
		End If
        If ShowJunctionArea Then SetJctGridToTab(TabModelData)

        ' PIC_TimeStep visibility is applied again here, after the tab switching calls have run.
        If ShowTimeStepCtrl = True Then
            FORMOutput.PIC_TimeStep.Visible = True
        Else
            FORMOutput.PIC_TimeStep.Visible = False
        End If

        ShowLayout = 3
        SetControlBorders(FORMOutput.TAB_GeneralOutput, ShowLayout)
        SetControlBorders(FORMOutput.TAB_JunctionOutput, ShowLayout)
        SetControlBorders(FORMOutput.TAB_PipeOutput, ShowLayout)

        Exit Sub
ErrHand:

        CycleErrorHandler()
    End Sub
    ''' <summary>
    ''' Entry point for laying out FORMOutput: with no output and no multi-scenario warning it shows
    ''' only the directions label; otherwise it shows all three areas and hides main grids that hold
    ''' no data.
    ''' </summary>
    Public Sub ArrangeFormOutput()
        If FORMOutput Is Nothing Then Exit Sub
        If OutputData.IsThereOutput = False AndAlso MultiScenarioOutputWarningExists = False Then
            FORMOutput.LBL_Directions.Visible = True
        Else
            FORMOutput.LBL_Directions.Visible = False

            Call SizeOutputGrids(True, True, True)

            ' Checked after SizeOutputGrids, which has just made these grids visible; fewer than 2
            ' rows or columns means only headers are present.
            If FORMOutput.GRD_PipeOutput.Cols < 2 Or FORMOutput.GRD_PipeOutput.Rows < 2 Then
                FORMOutput.GRD_PipeOutput.Visible = False
            End If
            If FORMOutput.GRDLST_JunctionOutput(0).Cols < 2 Or FORMOutput.GRDLST_JunctionOutput(0).Rows < 2 Then
                FORMOutput.GRDLST_JunctionOutput(0).Visible = False
            End If

        End If

        ' Print formatting is set up in both branches, including when only the directions label is
        ' shown.
        Call FORMOutput.SetupPrintFormatting()
    End Sub
    ''' <summary>
    ''' Builds a delta label of the form "&lt;symbol&gt; (&lt;unit&gt;) J3(in)-&gt;J7(out)", taken
    ''' for example from UpJct = 3 and DownJct = -7.
    ''' </summary>
    Public Function BuildDeltaString(ByRef Index As Integer) As String
        Dim TempString As String

        'UPGRADE_WARNING: On Error GoTo 0 had no effect in previous versions of VB.NET. For more information, see: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="24EE1DC2-8466-40FE-9D46-A4571E4CC0F4"'
        On Error GoTo ErrHand


        TempString = GetDeltaSymbol(JctDeltas(Index).DeltaType)
        ' DeltaType also indexes JctOutputParams, whose unit type, together with the trimmed
        ' stored units, gives the displayed unit.
        TempString = TempString & " (" & GetCustomDisplayUnit(JctOutputParams(JctDeltas(Index).DeltaType).UnitType, JctDeltas(Index).JctDeltaUnits.Trim) & ") "
        TempString = TempString & "J" & ToSTR(System.Math.Abs(JctDeltas(Index).UpJct))
        ' The sign of a stored junction tag records the side: a positive value prints "(in)",
        ' while zero or a negative value prints "(out)"; the number itself is printed without its
        ' sign.
        If JctDeltas(Index).UpJct > 0 Then
            TempString = TempString & "(in)"
        Else
            TempString = TempString & "(out)"
        End If
        TempString = TempString & "->"
        TempString = TempString & "J" & ToSTR(System.Math.Abs(JctDeltas(Index).DownJct))
        If JctDeltas(Index).DownJct > 0 Then
            TempString = TempString & "(in)"
        Else
            TempString = TempString & "(out)"
        End If
        BuildDeltaString = TempString

        Exit Function
ErrHand:

        CycleErrorHandler()
    End Function
    ''' <summary>
    ''' Renumbers every delta end that points at junction OldTagValue so that it points at
    ''' NewTagValue, then passes the same change to the scenario manager.
    ''' </summary>
    Public Sub ChangeJctDeltas(ByRef OldTagValue As Integer, ByRef NewTagValue As Integer)
		Dim d As Integer
		
		'UPGRADE_WARNING: On Error GoTo 0 had no effect in previous versions of VB.NET. For more information, see: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="24EE1DC2-8466-40FE-9D46-A4571E4CC0F4"'
		On Error GoTo ErrHand
		
		For d = 1 To NumJctDeltas
			If System.Math.Abs(JctDeltas(d).UpJct) = OldTagValue Then
                ' The sign is kept, so the in/out side survives the renumbering: for example,
                ' UpJct = -5 with Old 5 and New 12 becomes -12.
                JctDeltas(d).UpJct = NewTagValue * System.Math.Sign(JctDeltas(d).UpJct)
            End If
            If System.Math.Abs(JctDeltas(d).DownJct) = OldTagValue Then
                JctDeltas(d).DownJct = NewTagValue * System.Math.Sign(JctDeltas(d).DownJct)
            End If
        Next 'd
        ScenarioMgr.ChangeJctDeltaTags(OldTagValue, NewTagValue)

        Exit Sub
ErrHand:

        CycleErrorHandler()
    End Sub
	''' <summary>
	''' Removes every delta whose upstream or downstream junction tag no longer resolves to a
	''' junction, closing each gap by shifting the later entries down.
	''' </summary>
	Public Sub CheckJctDeltas()
		
		Dim j, i As Integer
		Dim JctIndex As Integer
		Dim Index As Integer
		
		' Index counts the entries removed so far, so i - Index is the position of the i-th
		' original entry in the compacted array.
		Index = 0
		
		For i = 1 To NumJctDeltas
			
			' JctIndex is used only as a flag: -1 marks the current delta for removal, and a
			' nonzero value reads as True in the If below.
			JctIndex = 0
			
			'Delete all Jct Deltas that are connected to deleted junctions
			If JctIndexFromTag(System.Math.Abs(JctDeltas(i - Index).UpJct)) = 0 Then
                JctIndex = -1
            End If
            If JctIndexFromTag(System.Math.Abs(JctDeltas(i - Index).DownJct)) = 0 Then
                JctIndex = -1
            End If
            If JctIndex Then
                ' For example, with deltas A, B, C where B is invalid: at i = 2 slot 3 is copied
                ' into slot 2 and Index becomes 1, and at i = 3 slot 3 - 1 = 2 (now C) is checked.
                For j = i + 1 To NumJctDeltas
                    JctDeltas(j - Index - 1).DeltaType = JctDeltas(j - Index).DeltaType
                    JctDeltas(j - Index - 1).JctDeltaUnits = JctDeltas(j - Index).JctDeltaUnits
                    JctDeltas(j - Index - 1).UpJct = JctDeltas(j - Index).UpJct
                    JctDeltas(j - Index - 1).DownJct = JctDeltas(j - Index).DownJct
                Next 'j
                Index = Index + 1
            End If
        Next 'i
        ' Only the count shrinks; slots past the new count keep their earlier contents.
        NumJctDeltas = NumJctDeltas - Index
    End Sub
End Module
