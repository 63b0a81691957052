' Turns a control valve's settings into text for its parent junction's master-data display, chosen
' by a numeric parameter ID. FillJctTypeMDGrid appends tab-led cells for one ID to a shared
' StringBuilder, building a row that can be pasted into a grid. GetMDParameterValue returns one
' value for the same ID, usually a string, but for some table-backed IDs a tuple of "Yes - Table"
' and the data set. Both methods handle the same set of IDs and read the same fields, so a change
' to one case usually needs the matching change in the other. GetMDParameterValue also rewrites
' header names and curve type on the data sets it returns.
Option Strict Off
Option Explicit On

Partial Friend Class ControlValve
	
	'Creates lines to paste in parent junction grid
	'based on the parameter number
	Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
		' When EXE_Mode is set, an error in any step is skipped and the next statement runs, so
		' the row can end up with fewer cells than usual. Otherwise the error goes back to the
		' caller.
		If EXE_Mode Then On Error Resume Next
		
		' i and TempStr are used only by case 110 to join constraint names.
		Dim i As Integer
		Dim TempStr As String
		
		' Every case starts each cell with a tab, so the caller's row stays tab-delimited. An ID
		' that matches no case appends nothing.
		Select Case ParamNum
			Case 102 'Valve Type
				' A ValveType that matches none of the four appends no cell.
				If Me.ValveType = CVEnums.jctPRV Then
					ClipSB.Append(vbTab & "PRV")
				ElseIf Me.ValveType = CVEnums.jctPSV Then 
					ClipSB.Append(vbTab & "PSV")
				ElseIf Me.ValveType = CVEnums.jctFCV Then 
					ClipSB.Append(vbTab & "FCV")
				ElseIf Me.ValveType = CVEnums.jctPDCV Then 
					ClipSB.Append(vbTab & "PDCV")
				End If
				
			Case 103 'Control Data
				' Case 103 always fills three cells: value, unit and pressure reference. With no
				' units it writes three empty cells, which keeps the later columns aligned. For
				' example, a PRV with Stagnation 0 gives tab, value, tab, unit, tab, "Stagnation".
				If UnitsExist(Me.ControlUnits) Then
					ClipSB.Append(vbTab & ToSTR(Me.ControlValue))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(GetContolUnitFamily(Me.ValveType), Me.ControlUnits).Trim)
					' Only PRV and PSV have a reference. Stagnation 0 means Stagnation and any
					' other value means Static.
					If Me.ValveType = CVEnums.jctPRV Or Me.ValveType = CVEnums.jctPSV Then
						If Me.Stagnation = 0 Then
							ClipSB.Append(vbTab & "Stagnation")
						Else
							ClipSB.Append(vbTab & "Static")
						End If
					Else
						ClipSB.Append(vbTab & "N/A")
					End If
				Else
					ClipSB.Append(vbTab & vbTab & vbTab)
				End If
				
			Case 132 'Always Control
				Select Case Me.ValveType
					Case CVEnums.jctPDCV
						ClipSB.Append(vbTab & "N/A")
					Case Else
						If Me.AlwaysControl Then
							ClipSB.Append(vbTab & "Yes")
						Else
							ClipSB.Append(vbTab & "No")
						End If
				End Select
				
			' Case 104 writes two cells, inlet action then outlet action. An FCV reports only its
			' inlet and writes N/A for the outlet, and a PDCV writes N/A in both.
			Case 104 'Failure Action
				Select Case Me.ValveType
					Case CVEnums.jctPDCV
						ClipSB.Append(vbTab & "N/A" & vbTab & "N/A")
					Case CVEnums.jctFCV
						If Me.FailureActionInlet = CVFailureActionEnums.CVFailureAction_Open Then
							ClipSB.Append(vbTab & "Fully Open" & vbTab & "N/A")
						Else
							ClipSB.Append(vbTab & "Close" & vbTab & "N/A")
						End If
					Case Else
						If Me.FailureActionInlet = CVFailureActionEnums.CVFailureAction_Open Then
							ClipSB.Append(vbTab & "Fully Open")
						Else
							ClipSB.Append(vbTab & "Close")
						End If
						If Me.FailureActionOutlet = CVFailureActionEnums.CVFailureAction_Open Then
							ClipSB.Append(vbTab & "Fully Open")
						Else
							ClipSB.Append(vbTab & "Close")
						End If
				End Select
			' Case 105 writes two cells, the loss type name and its full-open value. LossType
			' codes are -1 None, 0 Cv, 7 Kv and 1 K. Any other code writes no cells.
			Case 105 'Loss Types
				If Me.ValveType = CVEnums.jctPDCV Then
					ClipSB.Append(vbTab & "N/A" & vbTab & "N/A")
				Else
					Select Case Me.LossType
						Case -1 'None
							ClipSB.Append(vbTab & "None" & vbTab & "N/A")
						Case 0 'Cv
							' When Cv comes from a table, the value shown is the table's
							' interpolated result at 100 rather than FullOpenLoss. A missing table
							' gives N/A.
							If Me.CvKvFromTable = CVvsPctEnums.CVvsPct_Table Then
								If Not mvarOpenPctInfo Is Nothing Then
									ClipSB.Append(vbTab & "Cv Table" & vbTab & ToSTR(mvarOpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)))
								Else
									ClipSB.Append(vbTab & "Cv Table" & vbTab & "N/A")
								End If
							Else
								ClipSB.Append(vbTab & "Cv" & vbTab & ToSTR(Me.FullOpenLoss))
							End If
						Case 7 'Kv
							If Me.CvKvFromTable = CVvsPctEnums.CVvsPct_Table Then
								If Not mvarOpenPctInfo Is Nothing Then
									ClipSB.Append(vbTab & "Kv Table" & vbTab & ToSTR(mvarOpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)))
								Else
									ClipSB.Append(vbTab & "Kv Table" & vbTab & "N/A")
								End If
							Else
								ClipSB.Append(vbTab & "Kv" & vbTab & ToSTR(Me.FullOpenLoss))
							End If
						Case 1 'K
							ClipSB.Append(vbTab & "K" & vbTab & ToSTR(Me.FullOpenLoss))
						Case Else
							'Do nothing
					End Select
				End If
				
			' Case 137 writes no cell.
			Case 137

			Case 107 'Valve open pct.
				If Me.ValveType = CVEnums.jctPDCV Then
					ClipSB.Append(vbTab & "N/A")
				Else
					' Unlike case 105, there is no Nothing check on mvarOpenPctInfo here, so this
					' case needs it to exist for any valve type other than PDCV.
					If Me.mvarOpenPctInfo.NumDataPoints > 0 Then
						ClipSB.Append(vbTab & "Yes")
					Else
						ClipSB.Append(vbTab & "No")
					End If
				End If
			Case 136 'Valve rates
				If Me.ValveType = CVEnums.jctPDCV Then
					ClipSB.Append(vbTab & "N/A")
				Else
					' LossType -1, 0, 1 and 7 write the one cell of the heading. Any other value
					' writes none.
					If Me.LossType = -1 Then
						ClipSB.Append(vbTab & "N/A")
					ElseIf Me.LossType = 0 Then
						If Me.ApplyClosingRate Or Me.ApplyOpeningRate Then
							ClipSB.Append(vbTab & "Yes")
						Else
							ClipSB.Append(vbTab & "No")
						End If
					ElseIf Me.LossType = 7 Then
						If Me.ApplyClosingRate Or Me.ApplyOpeningRate Then
							ClipSB.Append(vbTab & "Yes")
						Else
							ClipSB.Append(vbTab & "No")
						End If
					ElseIf Me.LossType = 1 Then
						ClipSB.Append(vbTab & "N/A")
					End If
				End If
			Case 121
				' Case 121 writes two cells, ID and its unit, only for Cv or Kv loss types whose
				' units exist. Every other combination writes two empty cells so the columns keep
				' their places.
				If Me.LossType = 0 And UnitsExist(Me.IDUnits) Then
					ClipSB.Append(vbTab & ToSTR(Me.ID))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(10, IDUnits).Trim)
				ElseIf Me.LossType = 7 And UnitsExist(Me.IDUnits) Then
					ClipSB.Append(vbTab & ToSTR(Me.ID))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(10, IDUnits).Trim)
				Else
					ClipSB.Append(vbTab)
					ClipSB.Append(vbTab)
				End If
				
			Case 122 'Method
				' Yes means the failure transient data has varying Y data in column 1.
				If Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_Failure).YDataVaries(1) Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
				
			Case 123 'Method on Startup
				' Case 123 writes nothing unless XTSEnabled. Case 125 reads the same Startup data
				' set with no such check.
				If XTSEnabled Then
					If Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_Startup).YDataVaries(1) Then
						ClipSB.Append(vbTab & "Yes")
					Else
						ClipSB.Append(vbTab & "No")
					End If
				End If
				
			Case 124 'Coefficients
				If (Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_TransientCoeff).YDataVaries(1)) Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
				
			Case 125 'Coefficients on Startup
				If (Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_Startup).YDataVaries(1)) Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
				
			Case 126
				' Case 126 gives Yes for the Table setting, while case 133 gives Yes for the Value
				' setting on a different field.
				If Me.PctDependentValuesFailure = CVvsPctEnums.CVvsPct_Table Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
			Case 133
				If Me.PctDependentValues = CVvsPctEnums.CVvsPct_Value Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
			Case 127
                If ShowTransientFeatures() Then
                    ' The grid form maps None, Ignore, InfinitePipe and NA, as the value form does.
                    ' Any other condition writes no cell.
                    Select Case Me.TransientSpecialCondition
                        Case SpecialConditionEnums.SpecialCondition_None
                            ClipSB.Append(vbTab & "None")
                        Case SpecialConditionEnums.SpecialCondition_Ignore
                            ClipSB.Append(vbTab & "Ignore Transient")
                        Case SpecialConditionEnums.SpecialCondition_InfinitePipe
                            ClipSB.Append(vbTab & "Infinite Pipe")
                        Case SpecialConditionEnums.SpecialCondition_NA
                            ClipSB.Append(vbTab & "N/A")
                    End Select
                End If
			Case 128
				' Cases 128 to 131 write no cell when ShowTransientFeatures returns False, leaving
				' the row shorter.
				If (ShowTransientFeatures()) Then
					If mvarRepeatTransient(TransientDataInputEnums.TransientDataInput_Failure) Then
						ClipSB.Append(vbTab & "Yes")
					Else
						ClipSB.Append(vbTab & "No")
					End If
				End If
				
			Case 129
				If (ShowTransientFeatures()) Then
					' An AbsoluteTime of 0 means the transient is timed from the start. Any other
					' value means it is tied to an event.
					If Me.AbsoluteTime = 0 Then
						ClipSB.Append(vbTab & "Start Time")
					Else
						ClipSB.Append(vbTab & "Event")
					End If
				End If
			Case 130
				If (ShowTransientFeatures()) Then
					' An event parameter of zero or more counts as Exists, and a negative one
					' counts as Does Not Exist.
					If mvarEventParameter(TransientEventTypeEnums.TransientEventType_On) >= 0 Then
						ClipSB.Append(vbTab & "Exists")
					Else
						ClipSB.Append(vbTab & "Does Not Exist")
					End If
				End If
			Case 131
				If (ShowTransientFeatures()) Then
					If mvarEventParameter(TransientEventTypeEnums.TransientEventType_Off) >= 0 Then
						ClipSB.Append(vbTab & "Exists")
					Else
						ClipSB.Append(vbTab & "Does Not Exist")
					End If
				End If
			Case 108 'Optimize
				' Any flag other than the three named ones is shown as None.
				If mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_Sized Then
					ClipSB.Append(vbTab & "Sized")
				ElseIf mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_CostSize Then 
					ClipSB.Append(vbTab & "Cost in Sizing")
				ElseIf mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_CostNoSize Then 
					ClipSB.Append(vbTab & "Cost Report Only")
				Else
					ClipSB.Append(vbTab & "None")
				End If
			Case 109 'CVList
				' The list name is shown only for a sized valve.
				If mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_Sized Then
					ClipSB.Append(vbTab & CVListName)
				Else
					ClipSB.Append(vbTab & "N/A")
				End If
			Case 110 'Constraints
				' Names are taken from index 1 up to mvarNumConstraints and joined with ", ". For
				' example, three names A, B and C become "A, B, C". A negative count skips the
				' loop and appends one empty cell.
				If mvarNumConstraints = 0 Then
					ClipSB.Append(vbTab & "None")
				Else
					TempStr = ""
					For i = 1 To mvarNumConstraints
						If i > 1 Then TempStr = TempStr & ", "
						TempStr = TempStr & mvarConstraintName(i)
					Next 
					ClipSB.Append(vbTab & TempStr)
				End If
		End Select
	End Sub
	
	Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object
		' Ans is left as Nothing when the ID matches no case, for case 137, for enum values no
		' branch names, and when a transient or XTS check fails.
		Dim Ans As Object
		Dim TempVal As String
		Dim DirText As String
		Dim TC As RawDataSet
		
		Select Case ModelDataID
			Case 102 'Valve Type
				If Me.ValveType = CVEnums.jctPRV Then
					Ans = "PRV"
				ElseIf Me.ValveType = CVEnums.jctPSV Then 
					Ans = "PSV"
				ElseIf Me.ValveType = CVEnums.jctFCV Then 
					Ans = "FCV"
				ElseIf Me.ValveType = CVEnums.jctPDCV Then 
					Ans = "PDCV"
				Else
					'Do nothing
				End If
					
			Case 103 'Control Data
				If UnitsExist(Me.ControlUnits) Then
					' Unlike the grid form, this builds a single "value unit" string. PRV and PSV
					' add " (Stagnation)" or " (Static)" to it.
					TempVal = ToSTR(Me.ControlValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(Me.ValveType), Me.ControlUnits).Trim
					If Me.ValveType = CVEnums.jctPRV Or Me.ValveType = CVEnums.jctPSV Then
						If Me.Stagnation = 0 Then
							Ans = TempVal & " (Stagnation)"
						Else
							Ans = TempVal & " (Static)"
						End If
					Else
						Ans = TempVal
					End If
				Else
					' Where the grid form writes three empty cells, this returns "Undefined".
					Ans = "Undefined"
				End If
			Case 132 'Always Control
				Select Case Me.ValveType
					Case CVEnums.jctPDCV
						Ans = "N/A"
					Case Else
						If Me.AlwaysControl Then
							Ans = "Yes"
						Else
							Ans = "No"
						End If
				End Select
			Case 104 'Failure Action
				' Only the inlet action is reported here, even for PRV and PSV. A valve type
				' outside the four listed leaves Ans as Nothing.
				Select Case Me.ValveType
					Case CVEnums.jctPDCV
						Ans = "N/A"
					Case CVEnums.jctFCV
						If Me.FailureActionInlet = CVFailureActionEnums.CVFailureAction_Open Then
							Ans = "Fully Open"
						Else
							Ans = "Close"
						End If
					Case CVEnums.jctPRV, CVEnums.jctPSV
						If Me.FailureActionInlet = CVFailureActionEnums.CVFailureAction_Open Then
							Ans = "Fully Open"
						Else
							Ans = "Close"
						End If
				End Select
				
			' This returns one string such as "Cv - value" instead of two cells. Any LossType
			' other than -1, 0, 1 or 7 leaves Ans as Nothing.
			Case 105 'Loss Types
				If Me.ValveType = CVEnums.jctPDCV Then
					Ans = "N/A"
				Else
					Select Case Me.LossType
						Case -1 'None
							Ans = "None"
						Case 0 'Cv
							If (Me.CvKvFromTable = CVvsPctEnums.CVvsPct_Table) Then
								If Not mvarOpenPctInfo Is Nothing Then
									Ans = "Cv Table - " & ToSTR(mvarOpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0))
								Else
									Ans = "Cv Table"
								End If
							Else
								Ans = "Cv - " & ToSTR(Me.FullOpenLoss)
							End If
						Case 7 'Kv
							If (Me.CvKvFromTable = CVvsPctEnums.CVvsPct_Table) Then
								If Not mvarOpenPctInfo Is Nothing Then
									' The Kv table text has no dash before the number, unlike the
									' Cv table text.
									Ans = "Kv Table " & ToSTR(mvarOpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0))
								Else
									Ans = "Kv Table"
								End If
							Else
								Ans = "Kv - " & ToSTR(Me.FullOpenLoss)
							End If
						Case 1 'K
							Ans = "K - " & ToSTR(Me.FullOpenLoss)
						Case Else
							'Do nothing
					End Select
				End If
				
			Case 137

			Case 107 'Valve open pct.
				If Me.ValveType = CVEnums.jctPDCV Then
					Ans = "N/A"
				Else
					' As in the grid form, mvarOpenPctInfo must exist here for any valve type
					' other than PDCV.
					If Me.mvarOpenPctInfo.NumDataPoints > 0 Then
						With mvarOpenPctInfo
							' Every call resets the table's headers to four columns: blank, "Open
							' Pct.", then "Cv" when LossType is 0 or "Kv" for any other type, then
							' "Flow Area". It also sets XY interpolation, so the change is made to
							' mvarOpenPctInfo before it goes into the tuple.
							.HeaderColumnNames.Clear()
							.HeaderColumnNames.Add("")
							.HeaderColumnNames.Add("Open Pct.")
							If Me.LossType = 0 Then
								.HeaderColumnNames.Add("Cv")
							Else
								.HeaderColumnNames.Add("Kv")
							End If
							.HeaderColumnNames.Add("Flow Area")

							.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
						End With

						' The tuple pairs a display label with the table so the caller can show
						' both.
						Ans = System.Tuple.Create("Yes - Table", mvarOpenPctInfo)
					Else
						Ans = "No"
					End If
				End If
			Case 136 'Valve rates
				If Me.ValveType = CVEnums.jctPDCV Then
					Ans = "N/A"
				Else
					' Cv and Kv return Yes when either the opening or the closing rate is applied.
					' None and K return N/A, and any other code leaves Ans as Nothing.
					If Me.LossType = -1 Then
						Ans = "N/A"
					ElseIf Me.LossType = 0 Then
						If Me.ApplyClosingRate Or Me.ApplyOpeningRate Then
							Ans = "Yes"
						Else
							Ans = "No"
						End If
					ElseIf Me.LossType = 7 Then
						If Me.ApplyClosingRate Or Me.ApplyOpeningRate Then
							Ans = "Yes"
						Else
							Ans = "No"
						End If
					ElseIf Me.LossType = 1 Then
						Ans = "N/A"
					End If
				End If
			Case 121
				' ID is reported only for Cv or Kv with existing units. Everything else returns
				' N/A rather than empty text.
				If Me.LossType = 0 And UnitsExist(Me.IDUnits) Then
					Ans = ToSTR(Me.ID) & " " & GetCustomDisplayUnit(10, Me.IDUnits).Trim
				ElseIf Me.LossType = 7 And UnitsExist(Me.IDUnits) Then
					Ans = ToSTR(Me.ID) & " " & GetCustomDisplayUnit(10, Me.IDUnits).Trim
				Else
					Ans = "N/A"
				End If

			Case 122 'Method
				' When the failure data varies, its headers are replaced on each call by those
				' from GetTransientEventHeaders, and the data set is returned in a tuple.
				' Otherwise the plain text "No" is returned.
				If Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_Failure).YDataVaries(1) Then
					With mvarTransientData(TransientDataInputEnums.TransientDataInput_Failure)
						.HeaderColumnNames.Clear()
						For Each hdr As String In GetTransientEventHeaders()
							.HeaderColumnNames.Add(hdr)
						Next

						.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
					End With
					Ans = System.Tuple.Create("Yes - Table", mvarTransientData(TransientDataInputEnums.TransientDataInput_Failure))
				Else
					Ans = "No"
				End If

			Case 123 'Method on Startup
				' When XTSEnabled is False this case leaves Ans as Nothing.
				If XTSEnabled Then
					If Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_Startup).YDataVaries(1) Then
						With mvarTransientData(TransientDataInputEnums.TransientDataInput_Startup)
							.HeaderColumnNames.Clear()
							For Each hdr As String In GetTransientEventHeaders()
								.HeaderColumnNames.Add(hdr)
							Next

							.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
						End With
						Ans = System.Tuple.Create("Yes - Table", mvarTransientData(TransientDataInputEnums.TransientDataInput_Startup))
					Else
						Ans = "No"
					End If
				End If

			Case 124 'Coefficients
				' Cases 124 and 125 return plain Yes or No with no table, unlike 122 and 123.
				If (Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_TransientCoeff).YDataVaries(1)) Then
					Ans = "Yes"
				Else
					Ans = "No"
				End If
				
			Case 125 'Coefficients on Startup
				If (Me.mvarTransientData(TransientDataInputEnums.TransientDataInput_Startup).YDataVaries(1)) Then
					Ans = "Yes"
				Else
					Ans = "No"
				End If
				
			Case 126
				If Me.PctDependentValuesFailure = CVvsPctEnums.CVvsPct_Table Then
					Ans = "Yes"
				Else
					Ans = "No"
				End If

			Case 133
				If Me.PctDependentValues = CVvsPctEnums.CVvsPct_Value Then
					Ans = "Yes"
				Else
					Ans = "No"
				End If

			Case 127
				' Cases 127 to 131 return Nothing when ShowTransientFeatures is False. A special
				' condition outside the four listed also leaves Nothing.
				If (ShowTransientFeatures()) Then
					Select Case Me.TransientSpecialCondition
						Case SpecialConditionEnums.SpecialCondition_None
							Ans = "None"
						Case SpecialConditionEnums.SpecialCondition_Ignore
							Ans = "Ignore Transient"
						Case SpecialConditionEnums.SpecialCondition_InfinitePipe
							Ans = "Infinite Pipe"
						Case SpecialConditionEnums.SpecialCondition_NA
							Ans = "N/A"
					End Select
				End If
			Case 128
				If (ShowTransientFeatures()) Then
					If mvarRepeatTransient(TransientDataInputEnums.TransientDataInput_Failure) Then
						Ans = "Yes"
					Else
						Ans = "No"
					End If
				End If
			Case 129
				If (ShowTransientFeatures()) Then
					' This uses the same rule as the grid form: 0 means Start Time and any other
					' value means Event.
					If AbsoluteTime = 0 Then
						Ans = "Start Time"
					Else
						Ans = "Event"
					End If
				End If
			Case 130
				If (ShowTransientFeatures()) Then
					If mvarEventParameter(TransientEventTypeEnums.TransientEventType_On) >= 0 Then
						Ans = "Exists"
					Else
						Ans = "Does Not Exist"
					End If
				End If
			Case 131
				If (ShowTransientFeatures()) Then
					If mvarEventParameter(TransientEventTypeEnums.TransientEventType_Off) >= 0 Then
						Ans = "Exists"
					Else
						Ans = "Does Not Exist"
					End If
				End If
			Case 108 'Optimize
				If mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_Sized Then
					Ans = "Sized"
				ElseIf mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_CostSize Then 
					Ans = "Cost in Sizing"
				ElseIf mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_CostNoSize Then 
					Ans = "Cost Report Only"
				Else
					Ans = "None"
				End If
			Case 109 'CVList
				If mvarOptimizeFlag = CVOptimizeEnums.CVOptimize_Sized Then
					Ans = CVListName
				Else
					Ans = "N/A"
				End If
			Case 110 'Constraints
				If mvarNumConstraints = 0 Then
					Ans = "None"
				Else
					TempVal = ""
					' The names are joined the same way as in the grid form, so three names A, B
					' and C become "A, B, C".
					For i As Integer = 1 To mvarNumConstraints
						If i > 1 Then TempVal = TempVal & ", "
						TempVal = TempVal & mvarConstraintName(i)
					Next
					Ans = TempVal
				End If
		End Select
		' The result is a String, a Tuple of String and data set, or Nothing, so callers must
		' check its type before using it.
		Return Ans
	End Function
	
End Class
