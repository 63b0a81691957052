' Checks a check valve's transient loss tables against its steady-state loss before a transient
' run, and explains any mismatch in a message for the user. When the checks apply, the function
' clears the message and tests the closing table (index 1) against the steady Cv, Kv or K Factor.
' It then tests the opening table (index 0) against a closed valve. A table whose start matches
' and which is set to repeat is also tested for equal first and last points. The closing result is
' carried past the opening test, so a failure in either makes the function return False.
Option Strict Off
Option Explicit On

Partial Friend Class CheckValve
	
	''' <summary>
	''' ErrorMessage is reset only after the early exits below, so a return through one of them
	''' leaves the caller's text as it was.
	''' </summary>
	Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String) As Boolean
		Dim LocalSteadyValue As Single
		Dim ClosingInitialTime As Single
		Dim ClosingInitialValue As Single
		Dim ClosingFinalValue As Single
		Dim OpeningInitialTime As Single
		Dim OpeningInitialValue As Single
		Dim NotConsistent As Boolean
		Dim ClosingNotConsistent As Boolean
		Dim OpeningFinalValue As Single
		
		' Starting with True means every early exit below reports the data as consistent.
		SteadyTransientConsistent = True
		
		'A ErrorMessage is to be generated only if:
		If mvarUserLossValue >= 0 And (mvarTransientData(0).NumDataPoints <> 0 Or mvarTransientData(1).NumDataPoints <> 0) Then
			'Either the closing or opening part of the transient is to be defined AND
			'the starting closing head loss value is to be specified (>=0)
		Else
			'We don't have a steady value, a transient value is optional
			Exit Function
		End If
		
		' The comparison is skipped when transient features are hidden, when the junction's
		' special condition is 2 and no closing table exists, or for a steady analysis.
		If ComponentData.ShowTransientFeatures = False Then Exit Function
		If ParentObj.SpecialCondition = 2 And mvarTransientData(1).NumDataPoints = 0 Then Exit Function
		If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Function
		
		'   Only for transient simulations are the steady and transient data checked
		'   for consistency.
		
		'   Transient values used for comparison should always be in absolute Cv, Kv, etc.
		'   Exceptions: TimeTable and SpecialCondition (these are Closed, Open, Check Valve
		'   Closes (Opens)).

		ErrorMessage = ""
		' With a non-zero transient special condition, no table is compared, and the cleared
		' message and True are returned.
		If TransientSpecialCondition = 0 Then
			
			' In percentage mode the closing table is relative to the steady value, so its start
			' must be 100 rather than the absolute loss. For example, a steady Cv of 40 needs a
			' closing start of 40 in absolute mode but 100 in percentage mode.
			If PctDependentValues = 0 Then
				LocalSteadyValue = mvarUserLossValue
			Else
				LocalSteadyValue = 100
			End If
			
			If mvarTransientData(1).NumDataPoints > 0 Then
				'Closing transient has been defined
				NotConsistent = False
				ClosingInitialTime = 0
				' The closing table's value at time zero is what the valve must show when the
				' transient begins, so it is compared with the steady value.
				ClosingInitialValue = TransientData(1).GetInterpolatedValue(ClosingInitialTime, 1, True, False, 0)
				' Closeness is judged by NearRealNumbers with a factor of 0.999 rather than by an
				' exact equality test.
				If CommonNumbers.NearRealNumbers(LocalSteadyValue, ClosingInitialValue, 0.999) = False Then NotConsistent = True
				
				If NotConsistent = True Then
					' The wording follows LossType, where 0 is Cv, 7 is Kv and 1 is K Factor. Any
					' other type leaves only the heading added below.
					If PctDependentValues = 0 Then
						If LossType = 0 Then
							ErrorMessage = "Steady-state Cv is " & CommonStrings.FormatStandard(LocalSteadyValue, True) & "."
							ErrorMessage = ErrorMessage & vbCrLf & "Initial closing transient Cv is " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "."
						ElseIf LossType = 7 Then 
							ErrorMessage = "Steady-state Kv is " & CommonStrings.FormatStandard(LocalSteadyValue, True) & "."
							ErrorMessage = ErrorMessage & vbCrLf & "Initial closing transient Kv is " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "."
						ElseIf LossType = 1 Then 
							ErrorMessage = "Steady-state K Factor is " & CommonStrings.FormatStandard(LocalSteadyValue, True) & "."
							ErrorMessage = ErrorMessage & vbCrLf & "Initial closing transient K Factor is " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "."
						End If
					Else
						If LossType = 0 Then
							ErrorMessage = "Initial closing transient Cv percentage should be 100%, but is specified as " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "%."
						ElseIf LossType = 7 Then 
							ErrorMessage = "Initial closing transient Kv percentage should be 100%, but is specified as " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "%."
						ElseIf LossType = 1 Then 
							ErrorMessage = "Initial closing transient K Factor percentage should be 100%, but is specified as " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "%."
						End If
					End If
					ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage
					
					' With AbsoluteTime 0, a note is added when the simulation start time is
					' non-zero and differs from the first X value of TransientData(0). The start
					' time is converted from seconds into the preferred unit of parameter 24
					' before the comparison.
					If AbsoluteTime = 0 Then
						ClosingInitialTime = ComponentData.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", ComponentData.ParameterData.PreferredUnits(24))
						If (ClosingInitialTime <> TransientData(0).XValue(0)) And (ClosingInitialTime <> 0) Then
							ErrorMessage = ErrorMessage & vbCrLf & "Note: The junction transient start time (" & TransientData(0).XValue(0).ToString() & " " & ComponentData.ParameterData.PreferredUnits(24) & ") is different than simulation start time (" & ClosingInitialTime.ToString() & " " & ComponentData.ParameterData.PreferredUnits(24) & ")."
						End If
					End If
				Else
					
					' The repeat check runs only when the start already matched and RepeatTransient(1) is True.
					If RepeatTransient(1) = True Then
						' The first and last Y values of the closing table are compared with the
						' tighter 0.99999 factor, so that a repeating transient ends where it
						' began. On a mismatch the message is replaced, not appended to.
						ClosingInitialValue = TransientData(1).YValue(1, 1)
						ClosingFinalValue = TransientData(1).YValue(TransientData(1).NumDataPoints, 1)
						If Not CommonNumbers.NearRealNumbers(ClosingInitialValue, ClosingFinalValue, 0.99999) Then
							NotConsistent = True
							ErrorMessage = "The closing transient is specified to repeat, but the first and last data points are different."
							ErrorMessage = ErrorMessage & vbCrLf
							ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & CommonStrings.FormatStandard(ClosingInitialValue, True) & "."
							ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & CommonStrings.FormatStandard(ClosingFinalValue, True) & "."
						End If
					End If
				End If
			End If
			
			' When no opening table exists, NotConsistent still holds the closing result at the
			' end and ClosingNotConsistent stays False, so the final expression still reflects a
			' closing failure.
			If mvarTransientData(0).NumDataPoints > 0 Then
				'Opening transient has been defined
				' A closing failure found above is kept for the result.
				ClosingNotConsistent = NotConsistent
				NotConsistent = False
				' For a LossType other than 0, 7 or 1, LocalSteadyValue keeps the value set for
				' the closing check.
				If LossType = 0 Then
					LocalSteadyValue = 0
				ElseIf LossType = 7 Then 
					LocalSteadyValue = 0
				ElseIf LossType = 1 Then 
					LocalSteadyValue = -1
				End If
				'local Cv is zero (or local K Factor = -1) at the start of the transient (when the valve is closed - this is the onset of opening)
				OpeningInitialTime = 0
				OpeningInitialValue = TransientData(0).GetInterpolatedValue(OpeningInitialTime, 1, True, False, 0)
				If CommonNumbers.NearRealNumbers(LocalSteadyValue, OpeningInitialValue, 0.999) = False Then NotConsistent = True
				If NotConsistent = True Then
					' Any earlier closing message is kept and separated by a blank line; otherwise
					' the heading is started here, so it appears only once.
					If ErrorMessage.Length > 0 Then
						ErrorMessage = ErrorMessage & vbCrLf & vbCrLf
					Else
						ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf
					End If
					If LossType = 0 Then
						ErrorMessage = ErrorMessage & "Initial opening transient Cv is " & CommonStrings.FormatStandard(OpeningInitialValue, True) & "."
						ErrorMessage = ErrorMessage & vbCrLf & "It should be zero."
					ElseIf LossType = 7 Then 
						ErrorMessage = ErrorMessage & "Initial opening transient Kv is " & CommonStrings.FormatStandard(OpeningInitialValue, True) & "."
						ErrorMessage = ErrorMessage & vbCrLf & "It should be zero."
					ElseIf LossType = 1 Then 
						ErrorMessage = ErrorMessage & "Initial opening transient K Factor is " & CommonStrings.FormatStandard(OpeningInitialValue, True) & "."
						ErrorMessage = ErrorMessage & vbCrLf & "It should be -1."
					End If
					
					If AbsoluteTime = 0 Then
						OpeningInitialTime = ComponentData.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", ComponentData.ParameterData.PreferredUnits(24))
						If (OpeningInitialTime <> TransientData(0).XValue(0)) And (OpeningInitialTime <> 0) Then
							ErrorMessage = ErrorMessage & vbCrLf & "Note: The junction transient start time (" & TransientData(0).XValue(0).ToString() & " " & ComponentData.ParameterData.PreferredUnits(24) & ") is different than simulation start time (" & OpeningInitialTime.ToString() & " " & ComponentData.ParameterData.PreferredUnits(24) & ")."
						End If
					End If
				Else
					' This branch runs only when the opening start matched. The heading is
					' prepended first, but a first-last mismatch rebuilds the message from
					' scratch, which drops the heading and any closing text.
					If RepeatTransient(0) = True Then
						ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage
						OpeningInitialValue = TransientData(0).YValue(1, 1)
						OpeningFinalValue = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)
						If Not CommonNumbers.NearRealNumbers(OpeningInitialValue, OpeningFinalValue, 0.99999) Then
							NotConsistent = True
							ErrorMessage = "The opening transient is specified to repeat, but the first and last data points are different."
							ErrorMessage = ErrorMessage & vbCrLf
							ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & CommonStrings.FormatStandard(OpeningInitialValue, True) & "."
							ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & CommonStrings.FormatStandard(OpeningFinalValue, True) & "."
						End If
						' Here the start-time note is added whenever AbsoluteTime is 0 and the
						' times differ, whether or not the repeat check failed.
						If AbsoluteTime = 0 Then
							OpeningInitialTime = ComponentData.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", ComponentData.ParameterData.PreferredUnits(24))
							If (OpeningInitialTime <> TransientData(0).XValue(0)) And (OpeningInitialTime <> 0) Then
								ErrorMessage = ErrorMessage & vbCrLf & "Note: The junction transient start time (" & TransientData(0).XValue(0).ToString() & " " & ComponentData.ParameterData.PreferredUnits(24) & ") is different than simulation start time (" & OpeningInitialTime.ToString() & " " & ComponentData.ParameterData.PreferredUnits(24) & ")."
							End If
						End If
					End If
				End If
			End If
			' True exactly when neither the closing nor the opening check failed.
			SteadyTransientConsistent = NotConsistent = False And ClosingNotConsistent = False
		End If
	End Function
End Class
