' Builds the parameter list for the color map tab, sets up the color map grid, and handles editing
' one color or generating a whole map. LoadColorMapList picks output parameter IDs by application
' number and passes each to SetColorMapParamListItem, which adds combo entries to CMB_Parameter
' and records each entry's display text and output group in GroupEnumByParameterName.
' AutoColorMapRoutine later reads back the selected entry's value and text, looks up the group by
' that text, and fills LocalColorMapInfo, which generates the map, reloads GRD_ColorMap and
' applies the result to the workspace. Grid row 0 is the heading, so data row r corresponds to
' color map entry r - 1.
Imports DevExpress.XtraEditors.Controls
Imports System.Resources
Imports ClassicLib = C1.Win.C1FlexGrid.Classic

Partial Friend Class WorkspaceLayers_ColorMap_Form
    Inherits System.Windows.Forms.UserControl

#Region "Color Map Tab Routines"

	Private Sub LoadColorMapList()
		Dim AppID As Integer
		Dim ModuleName As String

		ModuleName = ""
		' ModuleName starts empty and is passed in; only the returned number is used here, to
		' choose which parameter IDs go into the list.
		AppID = GetAppNumber(ModuleName)

        ' Every entry added by the two Select blocks below is added between this BindStart and the
        ' BindEnd that follows them.
        CMB_Parameter.BindStart()
        Select Case AppID
            ' Apps 6, 16 and 20 get the longest steady pipe list. Entries are added in call order,
            ' not numeric order, so 168 is added between 80 and 81 and 123 to 126 come last.
            Case 6, 16, 20
                Call SetColorMapParamListItem(1, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(2, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(4, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(5, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(6, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(8, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(9, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(11, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(12, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(14, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(15, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(17, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(18, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(19, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(20, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(21, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(22, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(23, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(24, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(25, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(32, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(33, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(35, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(36, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(38, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(39, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(40, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(42, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(43, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(45, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(50, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(51, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(53, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(54, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(59, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(60, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(62, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(63, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(65, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(66, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(69, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(70, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(71, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(72, ComponentData.OutputParamGroupEnum.paramGroupPipe)
				Call SetColorMapParamListItem(73, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(75, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(76, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(78, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(79, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(80, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(168, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(81, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(83, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(84, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(85, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(86, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(87, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(88, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(93, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(94, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(96, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(97, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(102, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(103, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(104, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(107, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(135, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(136, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(137, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(152, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(153, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(165, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(166, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(167, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(123, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(124, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(125, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(126, ComponentData.OutputParamGroupEnum.paramGroupPipe)
			' Apps 1 and 11 get a shorter list in a different order, including IDs 89, 7 and 3,
			' which the first case does not add.
			Case 1, 11
                Call SetColorMapParamListItem(104, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(23, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(69, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(70, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(103, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(102, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(81, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(22, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(8, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(9, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(14, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(15, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(11, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(12, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(89, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(38, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(35, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(36, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(7, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(3, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(153, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(165, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(166, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(167, ComponentData.OutputParamGroupEnum.paramGroupPipe)
            ' App 9 gets the apps 1 and 11 list minus 69, 70, 81, 38, 35, 36, 153 and 165 to 167.
            ' Any other app number adds no steady entries at all.
            Case 9
                Call SetColorMapParamListItem(104, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(23, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(103, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(102, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(22, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(8, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(9, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(14, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(15, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(11, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(12, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(89, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(7, ComponentData.OutputParamGroupEnum.paramGroupPipe)
                Call SetColorMapParamListItem(3, ComponentData.OutputParamGroupEnum.paramGroupPipe)

        End Select

        ' Transient entries are added only for apps 9 and 20. For those apps
        ' SetColorMapParamListItem turns each transient ID into a Max and a Min entry, so app 9's
        ' 15 IDs yield 30 entries.
        Select Case AppID
            Case 9

                Call SetColorMapParamListItem(1, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(2, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(3, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(4, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(5, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(6, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(7, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(8, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(9, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(10, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(11, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(12, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(13, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(14, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                Call SetColorMapParamListItem(31, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
            Case 20
                Dim i As Integer
                ' App 20 walks transient parameter slots 1 to 53 by index. A slot is kept when
                ' SpecialOptions is 0, or when it is 1 or 8 and CavitationModel is above 0, 2 and
                ' CavitationModel is 0, or 7 and settling slurry mode is on. Any other code is
                ' dropped.
                For i = 1 To 53
                    With ComponentData.PipeTransOutputParams(i)
                        If ((.SpecialOptions = 0 OrElse _
                            (.SpecialOptions = 1 AndAlso TransientControl.CavitationModel > 0) OrElse _
                            (.SpecialOptions = 2 AndAlso TransientControl.CavitationModel = 0) OrElse _
                            (.SpecialOptions = 7 AndAlso IsSettlingSlurryMode()) OrElse _
                            (.SpecialOptions = 8 AndAlso TransientControl.CavitationModel > 0))) Then

                            ' The parameter whose ID is 15 is left out even when its options pass.
                            ' The test is on .ID while the add uses the slot index i, so the two
                            ' need not be equal.
                            If .ID = 15 Then
                                Continue For
                            End If

                            ' Example: a slot i with SpecialOptions 2 while CavitationModel is 0
                            ' is added as a Max entry valued i and a Min entry valued -i.
                            Call SetColorMapParamListItem(i, ComponentData.OutputParamGroupEnum.paramGroupPipeTransient)
                        End If
                    End With
                Next
        End Select
        CMB_Parameter.BindEnd()
        ' The selection is cleared first, then the first entry is chosen. Any exception from that
        ' choice is swallowed so loading still finishes; the list is empty when AppID matches none
        ' of the cases.
        CMB_Parameter.SelectedIndex = -1
        Try
            CMB_Parameter.AFTListSetSelectedItem(0, True)
        Catch ex As Exception

        End Try

	End Sub


	''' <summary>
	''' Writes the heading row: column 2 shows the chosen parameter, with its units on a second
	''' line, and column 3 shows the localized pipe color label.
	''' </summary>
	Private Sub SetColorMapGridHeading()
		Dim ParameterText As String

		' Any failing statement is skipped and the next one runs, so a failure leaves part of the
		' heading unset instead of raising.
		On Error Resume Next

		' Without a selection, the generic word Parameter is used.
		If (CMB_Parameter.SelectedIndex >= 0) Then
			ParameterText = CMB_Parameter.Text.Trim()
		Else
			ParameterText = "Parameter"
		End If

		' Units are appended only when the units combo is enabled and has a selection, giving two
		' lines of the form name, line break, (units).
		If (CMB_Units.Enabled = True) And (CMB_Units.SelectedIndex >= 0) Then
			ParameterText = ParameterText & vbCrLf & "(" & CMB_Units.Text.Trim() & ")"
		End If

		With GRD_ColorMap
			' A 30-pixel heading row leaves room for the two-line texts in columns 2 and 3.
			.RowHeight(0) = 30
            .Cell(ClassicLib.CellPropertySettings.flexcpText, 0, 2) = ParameterText
            .Cell(ClassicLib.CellPropertySettings.flexcpText, 0, 3) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & vbCrLf & _
                 LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Color")
            .AutoSizeCols()
			' Fixed widths are set after AutoSizeCols, which would otherwise override them. Column
			' 0 becomes invisible, column 1 stays 35 wide, and the last column stretches to fill
			' the grid.
			.ColWidth(0) = 0 'hide check column
			.ColWidth(1) = 35
			.ExtendLastCol = True

		End With

	End Sub

	''' <summary>
	''' Adds one or two combo entries for an output ID and records each entry's display text with
	''' its group, which AutoColorMapRoutine later finds by the selected text. Outside apps 9 and
	''' 20, the name always comes from PipeOutputParams, whatever group is passed.
	''' </summary>
	Private Sub SetColorMapParamListItem(ByRef OutputConst As Integer, ByVal GroupEnum As ComponentData.OutputParamGroupEnum)
		' A failing call is skipped. If a map Add fails, the combo entry added just before it
		' stays in the list without a recorded group.
		On Error Resume Next

		' GetAppNumber is called twice here, each time with an empty name, for the same 9-or-20
		' test used in LoadColorMapList.
		If (GetAppNumber("") <> 9) And (GetAppNumber("") <> 20) Then

			CMB_Parameter.AFTListAdd(PipeOutputParams(OutputConst).OutputCtrlName, OutputConst)
			GroupEnumByParameterName.Add(PipeOutputParams(OutputConst).OutputCtrlName, GroupEnum)

		Else
			With CMB_Parameter
				' For apps 9 and 20 a steady pipe ID still gives a single entry, named from
				' PipeOutputParams.
				If GroupEnum = ComponentData.OutputParamGroupEnum.paramGroupPipe Then

					.AFTListAdd(PipeOutputParams(OutputConst).OutputCtrlName, OutputConst)
					GroupEnumByParameterName.Add(PipeOutputParams(OutputConst).OutputCtrlName, GroupEnum)
				Else
					' A transient ID gives a Max entry valued +ID and a Min entry valued -ID, so
					' the sign of the selected value tells Max from Min. For example, ID 5 gives 5
					' and -5. Both texts map to the same group.
					.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & PipeTransOutputParams(OutputConst).OutputCtrlName, OutputConst)
					.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & PipeTransOutputParams(OutputConst).OutputCtrlName, -OutputConst)
					GroupEnumByParameterName.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & PipeTransOutputParams(OutputConst).OutputCtrlName, GroupEnum)
					GroupEnumByParameterName.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & PipeTransOutputParams(OutputConst).OutputCtrlName, GroupEnum)
				End If
			End With

		End If
	End Sub

	''' <summary>
	''' Resets the grid to just its heading row with four columns, then writes the headings and
	''' alignments.
	''' </summary>
	Private Sub SetupColorMapGrid()
		On Error Resume Next

		With GRD_ColorMap

			' Clear followed by Rows = 1 removes every color row and keeps only the heading.
			.Clear()
			.Rows = 1

			.Cols = 4

			' Row 0 is made current so the later .Text assignment writes into the heading row, in
			' column 1.
			.Row = 0

			Call SetColorMapGridHeading()

			' Columns 0 to 3 are given centered, bottom-aligned text for both heading and data
			' cells.
			.FixedAlignment(0) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(0) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(1) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(1) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(2) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(2) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(3) = ClassicLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(3) = ClassicLib.AlignmentSettings.flexAlignCenterBottom

			.Col = 1
            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Color")

			'Set column widths
			.AutoSizeCols()
			.ColWidth(0) = 0 'hide check column
			.ColWidth(1) = 35

		End With

	End Sub


	''' <summary>
	''' After any cell edit, reversing the color spread is allowed only when there are at least two
	''' data rows (Rows above 2, counting the heading).
	''' </summary>
	Private Sub GRD_ColorMap_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ColorMap.AfterEdit
		With GRD_ColorMap
			If .Rows > 2 Then
				BTN_ReverseColorSpread.Enabled = True

			Else
				BTN_ReverseColorSpread.Enabled = False

			End If
		End With

	End Sub


	''' <summary>
	''' Lets the user pick a new color for a data row's column 3 cell, repeating while the pick
	''' counts as a duplicate. It then stores the color in the map entry for that row and reloads
	''' the grid from the map.
	''' </summary>
	Private Sub GRD_ColorMap_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ColorMap.CellButtonClick
		Dim ThisCtrl As Windows.Forms.ColorDialog = New Windows.Forms.ColorDialog()

		Dim Result As System.Windows.Forms.DialogResult
		Dim ActiveAFTHLSColor As AFTHSLColor

		With GRD_ColorMap
			' The heading row has no color to edit.
			If .Row = 0 Then
				Exit Sub
			End If

			If .Col = 3 Then
				' The dialog opens on the cell's current back color. Choosing that same color
				' again leaves the loop at once, without the duplicate test. Cancel leaves the
				' method with nothing changed.
				Do
					ThisCtrl.Color = .Cell(ClassicLib.CellPropertySettings.flexcpBackColor, .Row, e.Col)

					ThisCtrl.FullOpen = True

					Result = ThisCtrl.ShowDialog()
					If (Result <> System.Windows.Forms.DialogResult.Cancel) Then
						' ActiveColor is set before the Loop Until test runs, and ColorIsDuplicate
						' takes no arguments.
						ActiveColor = ColorTranslator.ToOle(ThisCtrl.Color)
						If CType(.Cell(ClassicLib.CellPropertySettings.flexcpBackColor, .Row, e.Col), Color) = ThisCtrl.Color Then
							Exit Do
						End If
					Else
						Exit Sub
					End If
				Loop Until ColorIsDuplicate() = False


				Dim NewColor As Color
				NewColor = ColorTranslator.FromOle(ActiveColor)
				ActiveAFTHLSColor = New AFTHSLColor(NewColor)
				' Grid row r edits map entry r - 1 because row 0 is the heading. For example, Row
				' 3 edits entry 2.
				Call LocalColorMapInfo.UserEditColorMap(Graphics.ColorMapInfo.UserEditType.Color, .Row - 1, ActiveAFTHLSColor)

				' The change is flagged, then the grid is reloaded from the map so it shows the
				' stored colors, and only then are the buttons refreshed.
				ColorMapConfigurationChanged()
				Call LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
				EnableOrDisableButtons()
			End If
		End With

	End Sub

	Private Sub ButtonGenerateColorMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GenerateColorMap.Click
		Dim nConditions As Integer

		' Text that is not a number leaves without generating. CInt rounds: "160.4" becomes 160 and
		' passes; "2.5" becomes 2.
		If Not IsNumeric(CMB_NumberOfConditions.Text) Then Exit Sub
		nConditions = CInt(CMB_NumberOfConditions.Text)

		' Exactly 160 is accepted and 161 is refused. Zero or negative counts pass here but
		' AutoColorMapRoutine leaves on them.
		If nConditions > 160 Then
			ShowMessage("You cannot have more than 160 conditions.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
		Else
			Call AutoColorMapRoutine()
		End If

	End Sub

	''' <summary>
	''' Copies the current choices into LocalColorMapInfo, generates the map, fills the grid,
	''' updates the buttons and applies the map to the workspace, in that order.
	''' </summary>
	Private Sub AutoColorMapRoutine()
		' The text is read with CDbl here: "0.6" leaves, while "1.4" passes and becomes 1 through
		' CInt further down.
		If CDbl(CMB_NumberOfConditions.Text) < 1 Then Exit Sub

		' For a Min entry the value is negative, so ParamID carries the Max or Min choice through
		' its sign.
		LocalColorMapInfo.ParamID = CMB_Parameter.AFTListSelectedValue()
		LocalColorMapInfo.Units = CMB_Units.AFTListSelectedNameText()
		' The group is found by the selected entry's display text, so that text must match a key
		' added by SetColorMapParamListItem.
		LocalColorMapInfo.Group = GroupEnumByParameterName.Item(CMB_Parameter.AFTListSelectedNameText())

		' In an XTS transient analysis, the transient group replaces whatever group the lookup
		' gave.
		If XTSEnabled AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
			LocalColorMapInfo.Group = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient
		End If

		' CInt rounds to even on halves, so "2.5" gives 2 conditions.
		LocalColorMapInfo.NumberOfConditions = CInt(CMB_NumberOfConditions.Text)
		LocalColorMapInfo.DisplayAbsValue = CHK_Absolute.Checked
		LocalColorMapInfo.GenerateColorMap()
		Call LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)

		UpdateMinMaxText()
		PIC_UserDefined.Visible = False

		' This only enables reversing, when there are two or more data rows; it never disables it
		' here.
		If (GRD_ColorMap.Rows > 2) And (BTN_ReverseColorSpread.Enabled = False) Then
			BTN_ReverseColorSpread.Enabled = True
		End If

		' With at least one data row, both remove buttons are enabled together if either of them
		' is off.
		If (GRD_ColorMap.Rows > 1) And ((BTN_RemoveColor_ClearAll.Enabled = False) Or (BTN_RemoveColor_RemoveSetting.Enabled = False)) Then
			BTN_RemoveColor_ClearAll.Enabled = True
			BTN_RemoveColor_RemoveSetting.Enabled = True

		End If
		EnableOrDisableButtons()

		' Applying to the workspace comes last, after the map is generated and the grid is filled;
		' False is passed as the map-or-animation argument.
		Call LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
	End Sub

#End Region

End Class
