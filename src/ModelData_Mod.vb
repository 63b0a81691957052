' Fills the Model Data input form's list boxes from the in-memory model: pipe loss detail, a
' junction curve data tab, and a pipe design alerts tab. Pipes and junctions are listed in
' ascending external ID order by reading the sorted ID-to-slot lists by position. The two tab
' routines add or remove their tab page according to the Model Data preferences before filling the
' list that the page hosts. A separate helper reports whether a pipe's additional losses include a
' category/type pair that has no column yet. Option Compare Text makes string comparisons in this
' module case-insensitive.
Option Compare Text

Partial Module ModelData_Mod

#Region "Global Declarations"
	'
	'SORTED LISTS
	'
	Dim PipeSortedListForInput As SortedList(Of Integer, Integer) ' External Pipe ID AND slot number
	''' <summary>
	''' Keyed by external junction ID, so Values(n - 1) gives the slot of the n-th junction in ID
	''' order.
	''' </summary>
	Dim JctSortedListForInput As SortedList(Of Integer, Integer) ' External Junction ID AND slot number
	''' <summary>
	''' Zero-based array with one sorted list per junction type.
	''' </summary>
	Dim JctSortedListByType() As SortedList(Of Integer, Integer) ' 0-based array of sorted lists of external junction IDs and slot numbers
	'
	'ADDITIONAL LOSS DECLARATIONS
	'
	Const NumCommonParams As Integer = 8 'Pipe Data up to AddlosCatCol
	''' <summary>
	''' Count of distinct additional loss category/type pairs, which is the length of both arrays
	''' below.
	''' </summary>
	Dim NumUniqueAddLoses As Integer
	''' <summary>
	''' Kept parallel to AddLossTypes: entry k of each array together identifies one additional loss
	''' column.
	''' </summary>
	Dim AddLossCats() As FittingLossItem.addlossCatEnum ' Size NumUniqueAddLoses
	Dim AddLossTypes() As String ' Size NumUniqueAddLoses, corresponds to AddLossCats

	''' <summary>
	''' Cached focus location in the Model Data FlexGrid.
	''' </summary>
	Friend GridFocus As Integer 'holds the value of the current location of the focus in Model Data FlexGrid

#End Region

	''' <summary>
	''' Scans the pipe's additional losses (1-based, up to NumAddLosses) and stops at the first one
	''' whose category/type pair has no column, i.e. GetAddLossColumn returns 0; a pipe with no
	''' losses returns False.
	''' </summary>
	Private Function DidAddLossesChange(ByRef PipeIndex As Integer) As Boolean
		'
		' This function returns a TRUE result if an additional loss column
		' is encountered in the additional losses of the supplied pipe index.
		'
		Dim ReturnCode As Boolean = False
		Dim Loc As Integer
		Dim AddLossCat As FittingLossItem.addlossCatEnum
		Dim AddLossType As String
		Dim i As Integer
		With PipeObj(PipeIndex).AddLossObj
			For i = 1 To .NumAddLosses
				AddLossCat = .LossCat(i)
				' Special-category losses and losses without a manager index have no AddLossItem
				' entry, so their type text is built from the category and LossID instead; Or
				' evaluates both operands here.
				If AddLossCat = FittingLossItem.addlossCatEnum.addlossCatSpecial Or .LossIndex(i) = 0 Then
					AddLossType = ComponentData.AddLossMgr.GetAddLossCatText(FittingLossItem.addlossCatEnum.addlossCatSpecial, .LossID(i))
				Else
					AddLossType = ComponentData.AddLossMgr.AddLossItem(.LossIndex(i)).AddLossType
				End If
				Loc = GetAddLossColumn(AddLossCat, AddLossType)
				If Loc = 0 Then
					' New Addloss type- ADDITIONAL COLUMN NEEDED
					ReturnCode = True
					Exit For
				End If
			Next i
		End With
		Return ReturnCode
	End Function

	''' <summary>
	''' Rebuilds the pipe detail list with the list hidden, writing one block of lines per visible
	''' pipe in ascending external ID order, with a blank line between blocks.
	''' </summary>
	Private Sub FillMDPipeDetail()
		' In EXE_Mode any runtime error skips to the next statement, so a failing pipe leaves a
		' partial list rather than raising.
		If EXE_Mode Then On Error Resume Next
		Dim PipeIndex As Integer
		Dim APipe As Integer
		Dim PipeCount As Integer
		Dim i As Integer
		With FORMInput.LST_PipeDetail
			.Visible = False
			.Items.Clear()
			' Declared with bounds 0 to 1; only indexes 1 to PipeCount are written to the list, so
			' index 0 is never shown.
			Dim LineOut(1) As String
			PipeCount = 1
			For APipe = 1 To MaxPipeIndex
				' SortedList.Values is zero-based while APipe starts at 1, hence the minus one;
				' the list must hold at least MaxPipeIndex entries.
				PipeIndex = PipeSortedListForInput.Values(APipe - 1)
				If PipeObj(PipeIndex).ShowInModelData Then ''################### Part of: Do not show in ModelData option implementation
					'.ADD PIPE Text to Model Data
					MakePipeLossPrintString(PipeIndex, LineOut, PipeCount)
					For i = 1 To PipeCount
						.Items.Add(LineOut(i))
					Next i
					.Items.Add(" ")
				End If
			Next APipe
			.Visible = True
		End With
	End Sub

	''' <summary>
	''' Adds the Curve_Data tab when the preference is on and the tab is missing, removes it and
	''' exits when the preference is off or the model has no junctions, and otherwise refills
	''' LST_JctRawData with curve fits and raw data points per junction.
	''' </summary>
	Friend Sub FillOrHideJctRawData()
		' Description: Show curve data in model data when Preferences are set accordingly
		Dim JctIndex As Integer
		Dim pumpConfigIndex As Integer
		Dim Show As Integer
		Dim JctCount As Integer
		Dim TabPage As AFTTabPage
		Dim TabExists As Boolean
		Dim Repeat As Boolean
		Dim JctCase As Integer
		Dim FlowString As String
		Dim PressureString As String
		Dim NPSHString As String
		Dim EffString As String
		Dim FlowUnits As String
		Dim PressureUnits As String
		Dim NPSHUnits As String
		Dim EffUnits As String
		Dim LineOut As String
		Dim JP As Integer
		If EXE_Mode Then On Error Resume Next
		FORMInput.LST_JctRawData.Visible = False
		FORMInput.LST_JctRawData.Items.Clear()

		'Check if already added to model data
		With FORMInput.TAB_MDJunctions
			' TabPageFromKey looks the page up by its key, so this is True only when a Curve_Data
			' page is already in the strip.
			TabExists = .TabPages.Contains(.TabPageFromKey("Curve_Data"))

			If ComponentData.MDPref.ShowJctRawData > 0 And Not TabExists Then
				TabPage = New AFTTabPage
				With TabPage
					.Name = "Curve_Data"
					.Text = "Curve Data"
					' The Tag marks this page as a non-junction-type tab, distinct from the -1
					' used by the design alerts page.
					.Tag = ToSTR(-2)
					.Padding = New System.Windows.Forms.Padding(8)
					.Controls.Add(FORMInput.LST_JctRawData)
					.BackColor = System.Drawing.SystemColors.Control
					FORMInput.LST_JctRawData.Visible = True
					FORMInput.LST_JctRawData.Dock = System.Windows.Forms.DockStyle.Fill
				End With

				'Add tab page
				.TabPages.Add(TabPage)
			ElseIf (ComponentData.MDPref.ShowJctRawData = 0 Or MaxJctIndex = 0) And TabExists Then
				'remove tab in case they change pref or no longer have a curve data junction
				CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDJunctions, "Curve_Data")
				FORMInput.LST_JctRawData.Visible = False
				' Leaves the list cleared and hidden; nothing below runs once the tab is removed.
				Exit Sub
			End If
		End With

		For JctCount = 1 To MaxJctIndex
			JctIndex = JctSortedListForInput.Values(JctCount - 1)
			' Counts passes of the Do loop: for pumps it is the configuration being shown, and for
			' loss junctions any pass after the first ends the loop.
			pumpConfigIndex = 0
			With JctObj(JctIndex)
				If .ShowInModelData Then ''################### Part of: Do not show in ModelData option implementation
					' Each pass emits one data block; a pass that finds no data set (Show stays 0)
					' exits, so a pump stops listing at the first configuration lacking curve
					' data.
					Do
						Repeat = False
						Show = 0
						Select Case .JctType
							Case Is = objtypeUserK, objtypeExitK, objtypeEntrainment,
									 objtypeFlowSplit, objtypeFlowCombine, objtypeTee, objtypeElbow, objtypeUserC, objtypeUserY
								pumpConfigIndex += 1
								If pumpConfigIndex = 1 Then
									' Only variable-K and polynomial loss models carry a raw data
									' file, so other loss junctions add nothing.
									If .SpecificJunctionType.LossType = lossModelEnum.lossModelKVariable Or .SpecificJunctionType.LossType = lossModelEnum.lossModelPolynomial Then
										If Not EmptyString(.RawDataFileName) Then
											' GetDataSetIndex returns the manager slot of the
											' named data set; only a positive value is treated as
											' a match.
											Show = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
											If Show > 0 Then
												Repeat = True
												JctCase = 1
											End If
										End If
									End If
								End If
							Case Is = objtypePump
								pumpConfigIndex += 1
								If pumpConfigIndex <= .JPump.NumConfigs Then
									If Not .JPump.PumpConfig(pumpConfigIndex) Is Nothing Then
										If Not EmptyString(.JPump.PumpConfig(pumpConfigIndex).RawDataFileName) Then
											Show = ComponentData.RawDataManager.GetDataSetIndex(.JPump.PumpConfig(pumpConfigIndex).RawDataFileName)
											If Show > 0 Then
												Repeat = True
												JctCase = 2
											End If
										End If
									End If
								End If
						End Select
						If Repeat And Show > 0 Then
							Select Case JctCase
								Case 1
									If .SpecificJunctionType.FlowType = FlowTypeEnum.TYPE_VOLFLOW Then
										FlowString = "Q"
									Else
										FlowString = "mdot"
									End If
									FlowUnits = .SpecificJunctionType.FlowUnits
									If .SpecificJunctionType.PressureType = PressureTypeEnum.TYPE_HGL Then
										PressureString = "dH"
									Else
										PressureString = "dP"
									End If
									PressureUnits = .SpecificJunctionType.PressureUnits
									LineOut = ComponentData.JunctionTypeText(.JctType) & " -- " & .NumberAndName(True, 1, True) & " -- Loss Data --"
									FORMInput.LST_JctRawData.Items.Add(LineOut)
									' For variable-K models the loss is dimensionless, so the
									' label becomes K and the pressure units are cleared after the
									' heading line is written.
									If .SpecificJunctionType.LossType = lossModelEnum.lossModelKVariable Then
										PressureString = "K"
										PressureUnits = ""
									End If
									LineOut = "Curve Fit: " & PressureString & " = "
									If .SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypePolynomial Then
										' Zero constants are skipped and each term k is shown as
										' coefficient times flow to the power k; e.g. constants
										' (2, 0, 0.5) with volumetric flow give "Curve Fit: dH = 2
										' + 0.5 * Q^2".
										For JP = 0 To .SpecificJunctionType.NumCurveFitConsts - 1
											If .SpecificJunctionType.CurveFitConstant(JP) <> 0 Then
												If JP = 0 Then
													LineOut = LineOut & ToSTR(.SpecificJunctionType.CurveFitConstant(JP))
												ElseIf JP = 1 Then
													LineOut = LineOut & " + " & ToSTR(.SpecificJunctionType.CurveFitConstant(JP)) & " * " & FlowString
												Else
													LineOut = LineOut & " + " & ToSTR(.SpecificJunctionType.CurveFitConstant(JP)) & " * " & FlowString & "^" & ToSTR(JP)
												End If
											End If
										Next JP
									ElseIf .SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation Then
										LineOut = LineOut & "X-Y Interpolated Data"
									End If
									FORMInput.LST_JctRawData.Items.Add(LineOut)
									FORMInput.LST_JctRawData.Items.Add("")
									LineOut = vbTab & FlowString & vbTab & PressureString
									FORMInput.LST_JctRawData.Items.Add(LineOut)
									' An empty pressure unit (the K case) leaves the second units
									' column blank instead of printing "()".
									If String.IsNullOrEmpty(PressureUnits) Then
										LineOut = vbTab & "(" & FlowUnits & ")" & vbTab
									Else
										LineOut = vbTab & "(" & FlowUnits & ")" & vbTab & "(" & PressureUnits & ")"
									End If
									FORMInput.LST_JctRawData.Items.Add(LineOut)
									With ComponentData.RawDataManager(Show)
										'Repeat 1 line for each data point in the associated data set.  Include DPD data
										LineOut = .DataList(1, False, sepTypeEnum.sepTypeTab, True, False, True)
										' Splits the tab-separated data set text into list rows,
										' one row per data point.
										CommonControls.AddStringArrayToListBox_NotAFT(FORMInput.LST_JctRawData, LineOut, True, False)
									End With
									FORMInput.LST_JctRawData.Items.Add("")
								Case 2
									If .JPump.FlowType = FlowTypeEnum.TYPE_VOLFLOW Then
										FlowString = "Q"
									Else
										FlowString = "mdot"
									End If
									FlowUnits = .JPump.FlowUnits
									If .JPump.PressureType = PressureTypeEnum.TYPE_HGL Then
										PressureString = "dH"
										NPSHString = "NPSHR"
									Else
										PressureString = "dP"
										NPSHString = "NPSPR"
									End If
									PressureUnits = .JPump.PressureUnits
									' NPSH required is reported in the same units as the pump
									' pressure rise.
									NPSHUnits = PressureUnits
									If .JPump.PowerType = PowerTypeEnum.TYPE_EFFIC Then
										EffString = "Eff"
									Else
										EffString = "Power"
									End If
									EffUnits = .JPump.PowerUnits
									' The junction heading appears only on the first
									' configuration, so all configurations of one pump fall under
									' a single heading.
									If pumpConfigIndex = 1 Then
										LineOut = ComponentData.JunctionTypeText(.JctType) & " -- " & .NumberAndName(True, 1, True) & " -- Pump Curve Data --"
										FORMInput.LST_JctRawData.Items.Add(LineOut)
									End If
									' Configuration name, speed and impeller size are only written
									' when the pump has more than one configuration.
									If .JPump.NumConfigs > 1 Then
										LineOut = "Pump Configuration: " & .JPump.PumpConfig(pumpConfigIndex).ConfigName & ", " _
											 & "RPM = " & .JPump.PumpConfig(pumpConfigIndex).RPM & ", " _
											 & "Impeller = " & .JPump.PumpConfig(pumpConfigIndex).ImpellerDia & " " & .JPump.PumpConfig(pumpConfigIndex).ImpellerDiaUnits
										FORMInput.LST_JctRawData.Items.Add(LineOut)
									End If
									With .JPump.PumpConfig(pumpConfigIndex)
										LineOut = "  " & PressureString & " = "
										' Pump curve fit types are compared to literals: 1 gives
										' the polynomial string and 2 the interpolation note,
										' while any other value leaves just the label and equals
										' sign.
										If .CurveFitType = 1 Then
											For JP = 0 To .NumCurveFitConsts - 1
												If .CurveFitConstant(JP) <> 0 Then
													If JP = 0 Then
														LineOut = LineOut & ToSTR(.CurveFitConstant(JP))
													ElseIf JP = 1 Then
														LineOut = LineOut & " + " & ToSTR(.CurveFitConstant(JP)) & " * " & FlowString
													Else
														LineOut = LineOut & " + " & ToSTR(.CurveFitConstant(JP)) & " * " & FlowString & "^" & ToSTR(JP)
													End If
												End If
											Next JP
										ElseIf .CurveFitType = 2 Then
											LineOut = LineOut & "X-Y Interpolated Data"
										End If
										FORMInput.LST_JctRawData.Items.Add(LineOut)
										' NPSH and efficiency lines are written only when their
										' constant counts are positive, yet their column headers
										' below are always written.
										If .NumNPSHCurveFitConsts > 0 Then
											LineOut = "  " & NPSHString & " = "
											If .NPSHCurveFitType = 1 Then
												For JP = 0 To .NumNPSHCurveFitConsts - 1
													If .NPSHCurveFitConstant(JP) <> 0 Then
														If JP = 0 Then
															LineOut = LineOut & ToSTR(.NPSHCurveFitConstant(JP))
														ElseIf JP = 1 Then
															LineOut = LineOut & " + " & ToSTR(.NPSHCurveFitConstant(JP)) & " * " & FlowString
														Else
															LineOut = LineOut & " + " & ToSTR(.NPSHCurveFitConstant(JP)) & " * " & FlowString & "^" & ToSTR(JP)
														End If
													End If
												Next JP
											ElseIf .NPSHCurveFitType = 2 Then
												LineOut = LineOut & "X-Y Interpolated Data"
											End If
											FORMInput.LST_JctRawData.Items.Add(LineOut)
										End If
										If .NumEffCurveFitConsts > 0 Then
											LineOut = "  " & EffString & " = "
											If .EffCurveFitType = 1 Then
												For JP = 0 To .NumEffCurveFitConsts - 1
													If .EffCurveFitConstant(JP) <> 0 Then
														If JP = 0 Then
															LineOut = LineOut & ToSTR(.EffCurveFitConstant(JP))
														ElseIf JP = 1 Then
															LineOut = LineOut & " + " & ToSTR(.EffCurveFitConstant(JP)) & " * " & FlowString
														Else
															LineOut = LineOut & " + " & ToSTR(.EffCurveFitConstant(JP)) & " * " & FlowString & "^" & ToSTR(JP)
														End If
													End If
												Next JP
											ElseIf .EffCurveFitType = 2 Then
												LineOut = LineOut & "X-Y Interpolated Data"
											End If
											FORMInput.LST_JctRawData.Items.Add(LineOut)
										End If
									End With
									FORMInput.LST_JctRawData.Items.Add("")
									' Four tab-separated columns: flow, pressure rise, NPSH
									' required and efficiency or power.
									LineOut = vbTab & FlowString & vbTab & PressureString & vbTab & NPSHString & vbTab & EffString
									FORMInput.LST_JctRawData.Items.Add(LineOut)
									LineOut = vbTab & "(" & FlowUnits & ")" & vbTab & "(" & PressureUnits & ")" & vbTab & "(" & NPSHUnits & ")" & vbTab & "(" & EffUnits & ")"
									FORMInput.LST_JctRawData.Items.Add(LineOut)
									With ComponentData.RawDataManager(Show)
										'Repeat 1 line for each data point in the associated data set.  Include DPD data
										LineOut = .DataList(0, False, sepTypeEnum.sepTypeTab, True, False, True)
										CommonControls.AddStringArrayToListBox_NotAFT(FORMInput.LST_JctRawData, LineOut, True, False)
									End With
									FORMInput.LST_JctRawData.Items.Add("")
							End Select
						Else
							Exit Do
						End If
					Loop
				End If
			End With
		Next JctCount

		' Keeps the tab from appearing blank when no junction produced data.
		If FORMInput.LST_JctRawData.Items.Count = 0 Then
			FORMInput.LST_JctRawData.Items.Add("No curve data")
		End If

	End Sub

	''' <summary>
	''' Adds or removes the Design Alerts page on the pipe tab strip according to ShowDesignAlerts,
	''' then refills its list with pipe alerts followed by force set alerts.
	''' </summary>
	Private Sub FillorHidePipeDesignAlerts()
		Dim curTab As AFTTab
		Dim tabExists As Boolean

		'Check if tab exists and retrieve pipe tab
		With FORMInput
			curTab = .TAB_MDPipes
			' GetTabIndex searches the pipe tab strip by the page name; a positive result means
			' the page is present. curTab is written back to TAB_MDPipes afterward.
			tabExists = GetTabIndex(curTab, -9999, "Pipe_Design_Alerts") > 0
			.TAB_MDPipes = curTab
		End With


		' Only the values 1 and 0 act; any other preference value neither adds nor removes the
		' page.
		If ComponentData.MDPref.ShowDesignAlerts = 1 And Not tabExists Then
			Dim tabPage As New AFTTabPage
			With tabPage
				.Name = "Pipe_Design_Alerts"
				.Text = "Design Alerts"
				' The Tag distinguishes this page from the Curve_Data page, which uses -2.
				.Tag = ToSTR(-1)
				.Padding = New System.Windows.Forms.Padding(8)
				.Controls.Add(FORMInput.LST_PipeDesignAlerts)
				.BackColor = System.Drawing.SystemColors.Control
			End With

			FORMInput.LST_PipeDesignAlerts.Dock = System.Windows.Forms.DockStyle.Fill
			FORMInput.LST_PipeDesignAlerts.Visible = True

			'Add tab page
			FORMInput.TAB_MDPipes.TabPages.Add(tabPage)

		ElseIf ComponentData.MDPref.ShowDesignAlerts = 0 And tabExists Then
			'remove tab in case they change pref
			CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDPipes, "Pipe_Design_Alerts")
		End If

		'set alerts lists contents
		If ComponentData.MDPref.ShowDesignAlerts = 1 Then
			' Pipe alerts are filled with the final flag True and force set alerts with False, in
			' that order, so both object types end up in the same list.
			ComponentData.DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_PipeDesignAlerts, ComponentData.objtypesEnum.objtypePipe, -1, True)
			ComponentData.DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_PipeDesignAlerts, ComponentData.objtypesEnum.objtypeForceSet, -1, False)
		End If
	End Sub

End Module
