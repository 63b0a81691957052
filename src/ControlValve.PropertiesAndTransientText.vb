' Converts the valve's solver control setpoint into the user's units, lists its transient and
' event tables as readable text, checks and applies edits to valve parameters, and latches the
' valve's failed state during a run. Most of the work reads shared state through the parent
' junction, JctObj(ParentJctIndex), and through the first pipe on that junction.
' GetSolverValueInUserUnits uses GetHtoP and getDensity, and both fall back to 0 until
' ParentJctIndex points at a junction whose first pipe can be found. The transient tables are
' indexed 0 to 2, and the report reads them in that order.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Class ControlValve
	
	
	''' <summary>
	''' Returns 0 and leaves ReturnUnits empty in three cases: a transient (XTS) request when no
	''' transient exists, a GSC request with a GSCParameter other than 0, or a ValveType/ControlType
	''' pair not matched below. SolverValue is ByRef and also returns the raw value in solver units,
	''' before unit conversion. The XTS and GSC branches do the same arithmetic.
	''' </summary>
	Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
		'Returns the solver value or the GSC value in user units
		
		Dim JunctionDepth As Single
		
		'clear the passed values
		ReturnUnits = ""
		
		' The report's column labels show what the ValveType cases mean: 2 is flow, 0 is
		' downstream pressure or head, 1 is upstream, and 3 is a loss across the valve.
		' ControlType 1 selects mass flow or pressure, and 0 selects volumetric flow or head.
		Select Case solverValueType
			
			Case solverValueTypeEnum.solverValueTypeXTS
				
				If Me.TransientExists Then
					
					ReturnUnits = Me.ControlUnits
					Select Case Me.ValveType
						
						' In the flow case the solver holds mass flow. ControlType 1 converts it
						' directly. ControlType 0 first divides by density to get volume flow, so
						' 10 / 62.4 gives about 0.16 before Convert_From_CFS.
						Case 2
							If Me.ControlType = 1 Then
								SolverValue = Me.FlowControlSolver
								GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(Me.ControlUnits, -1, -1, -1)
								
							ElseIf Me.ControlType = 0 Then 
								SolverValue = Me.FlowControlSolver / getDensity()
								GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(Me.ControlUnits)
							End If
						' The downstream case uses elevation index 2 of the parent junction. The
						' upstream case (1) uses index 1.
						Case 0
							If Me.ControlType = 1 Then
								SolverValue = Me.PressureControlSolver
								' The ambient pressure at the junction's elevation goes to
								' ConvertPressure as its last argument, so the pressure conversion
								' is tied to that location.
								JunctionDepth = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
								GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", Me.ControlUnits, JunctionDepth)
								
							ElseIf Me.ControlType = 0 Then 
								'hgl is Jct Elev plus control value above
								SolverValue = Me.PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
								' Converts the gauge pressure to head with the pipe's H to P
								' ratio, then adds the elevation to get a grade line. For example,
								' 64.7 minus 14.7 ambient gives 50, dividing by a ratio of 0.5
								' gives 100, and adding an elevation of 20 gives 120 feet before
								' the unit conversion.
								SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(2)
								GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(Me.ControlUnits)
							End If
						Case 1
							If Me.ControlType = 1 Then
								SolverValue = Me.PressureControlSolver
								JunctionDepth = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
								GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", Me.ControlUnits, JunctionDepth)
								
							ElseIf Me.ControlType = 0 Then 
								'hgl is Jct Elev plus control value above
								SolverValue = Me.PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
								SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
								GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(Me.ControlUnits)
							End If
						' The loss case uses a pressure difference, so no ambient pressure or
						' elevation is involved. The pressure form converts from psid, and the
						' head form divides by the H to P ratio only.
						Case 3
							If Me.ControlType = 1 Then
								SolverValue = Me.PressureControlSolver
								GetSolverValueInUserUnits = SolverValue * Convert_From_psid(Me.ControlUnits)
							ElseIf Me.ControlType = 0 Then 
								SolverValue = Me.PressureControlSolver / GetHtoP()
								GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(Me.ControlUnits)
							End If
					End Select
				End If
				
			' Only GSCParameter 0 is handled. Its arithmetic matches the transient branch above,
			' but it does not check TransientExists.
			Case solverValueTypeEnum.solverValueTypeGSC
				
				Select Case GSCParameter
					Case 0
						ReturnUnits = Me.ControlUnits
						
						Select Case Me.ValveType
							
							Case 2
								If Me.ControlType = 1 Then
									SolverValue = Me.FlowControlSolver
									GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(Me.ControlUnits, -1, -1, -1)
									
								ElseIf Me.ControlType = 0 Then 
									SolverValue = Me.FlowControlSolver / getDensity()
									GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(Me.ControlUnits)
								End If
								
							Case 0
								If Me.ControlType = 1 Then
									SolverValue = Me.PressureControlSolver
									JunctionDepth = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
									GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", Me.ControlUnits, JunctionDepth)
								ElseIf Me.ControlType = 0 Then 
									'hgl is Jct Elev plus control value above
									SolverValue = Me.PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
									SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(2)
									GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(Me.ControlUnits)
								End If
								
							Case 1
								If Me.ControlType = 1 Then
									SolverValue = Me.PressureControlSolver
									JunctionDepth = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
									GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", Me.ControlUnits, JunctionDepth)
								ElseIf Me.ControlType = 0 Then 
									'hgl is Jct Elev plus control value above
									SolverValue = Me.PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
									SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
									GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(Me.ControlUnits)
								End If
								
							Case 3
								If Me.ControlType = 1 Then
									SolverValue = Me.PressureControlSolver
									GetSolverValueInUserUnits = SolverValue * Convert_From_psid(Me.ControlUnits)
								ElseIf Me.ControlType = 0 Then 
									SolverValue = Me.PressureControlSolver / GetHtoP()
									GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(Me.ControlUnits)
								End If
								
						End Select
						
				End Select
				
		End Select
		
	End Function
	
	
	''' <summary>
	''' Reads the H to P ratio of the first pipe on the parent junction. It returns 0 when the valve
	''' has no junction, when the pipe tag resolves to index 0, or when the index falls outside
	''' 1..MaxPipeIndex.
	''' </summary>
	Private Function GetHtoP() As Single
		'Purpose   : Gets the H to P ratio from attached pipes
		
		Dim PipeIndex As Integer
		
		'default
		GetHtoP = 0
		
		If ParentJctIndex = 0 Then
			Exit Function
		End If
		
		' Only the first connected pipe is consulted, so the ratio reflects that pipe's fluid.
		PipeIndex = PipeIndexFromTag(JctObj(ParentJctIndex).PipeNumber(1))
		If PipeIndex = 0 Then
			Exit Function
		End If
		
		If PipeIndex > 0 And PipeIndex <= MaxPipeIndex Then
			GetHtoP = PipeObj(PipeIndex).HToP
		Else
			GetHtoP = 0
		End If
		
	End Function
	
	''' <summary>
	''' Returns the density (rho) of the first pipe on the parent junction. It falls back to 0 under
	''' the same three conditions as GetHtoP.
	''' </summary>
	Public Function getDensity(Optional ByRef Location As Integer = 0) As Single
		'Purpose   : Gets density from attached pipes
		
		Dim PipeIndex As Integer
		
		'default
		getDensity = 0
		
		If ParentJctIndex = 0 Then
			Exit Function
		End If
		
		PipeIndex = PipeIndexFromTag(JctObj(ParentJctIndex).PipeNumber(1))
		If PipeIndex = 0 Then
			Exit Function
		End If
		
		If PipeIndex > 0 And PipeIndex <= MaxPipeIndex Then
			getDensity = PipeObj(PipeIndex).rho
		Else
			getDensity = 0
		End If
		
	End Function
	
	''' <summary>
	''' Default indexed property over the transient tables. In this file index 0 holds the
	''' control-setpoint data. Index 1 is read both as the second event's data and as the closing
	''' loss data, and index 2 is the opening loss data.
	''' </summary>
	Default Public Property TransientData(ByVal Index As Integer) As RawDataSet
		Get
			TransientData = mvarTransientData(Index)
		End Get
		Set(ByVal Value As RawDataSet)
			mvarTransientData(Index) = Value
		End Set
	End Property
	
	''' <summary>
	''' Setting this also copies the value to the parent junction when the valve is attached, so the
	''' two objects stay in step.
	''' </summary>
	Public Property TransientSpecialCondition() As Integer
		Get
			TransientSpecialCondition = mvarTransientSpecialCondition
		End Get
		Set(ByVal Value As Integer)
			mvarTransientSpecialCondition = Value
			If Me.ParentJctIndex > 0 Then
				JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
			End If
		End Set
	End Property
	
	Public Property OpenPctInfo() As RawDataSet
		Get
			OpenPctInfo = mvarOpenPctInfo
		End Get
		Set(ByVal Value As RawDataSet)
			mvarOpenPctInfo = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Scans constraint names from 1 to mvarNumConstraints and returns the index of the first exact
	''' match. It returns 0 when there is no match or when there are no constraints. When EXE_Mode
	''' is set, errors are suppressed.
	''' </summary>
	Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
		Get
			Dim index As Integer
			
			If EXE_Mode Then
				On Error Resume Next
			End If
			
			'assume no constraint
			GetConstraintIndexForJunction = 0
			For index = 1 To mvarNumConstraints
				If mvarConstraintName(index) = ConstraintName Then
					GetConstraintIndexForJunction = index
					Exit For
				End If
			Next index
			
		End Get
	End Property
	
	Public Property ID() As Single
		Get
			ID = mvarID
		End Get
		Set(ByVal Value As Single)
			mvarID = Value
		End Set
	End Property
	
	Public Property IDUnits() As String
		Get
			IDUnits = mvarIDUnits
		End Get
		Set(ByVal Value As String)
			mvarIDUnits = Value
		End Set
	End Property
	
	Public ReadOnly Property NumMDParams() As Integer
		Get
			NumMDParams = mvarNumMDParameters
		End Get
	End Property
	
	''' <summary>
	''' Returns 0 for any index outside 1..NumMDParams instead of reading past the stored count.
	''' </summary>
	Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
		Get
			If EXE_Mode Then
				On Error Resume Next
			End If
			
			MDParam = 0
			If Index > 0 And Index <= mvarNumMDParameters Then
				MDParam = mvarMDParameters(Index)
			End If
			
		End Get
	End Property
	
	''' <summary>
	''' In EXE_Mode errors raised during the set are suppressed. ChangeJctSpecificParams reads this
	''' flag and treats -1 as locked against changes.
	''' </summary>
	Public Property OptimizeFlag() As Integer
		Get
			OptimizeFlag = mvarOptimizeFlag
		End Get
		Set(ByVal Value As Integer)
			If EXE_Mode Then
				On Error Resume Next
			End If
			
			mvarOptimizeFlag = Value
		End Set
	End Property
	
	''' <summary>
	''' The event properties from here on are parallel arrays indexed by event number.
	''' GetTransientTextData reads entry 0 for the first event and entry 1 for the second event of a
	''' dual-event transient.
	''' </summary>
	Public Property EventFirstLocation(ByVal Index As Integer) As Integer
		Get
			EventFirstLocation = mvarEventFirstLocation(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventFirstLocation(Index) = Value
		End Set
	End Property
	
	Public Property EventFirstObject(ByVal Index As Integer) As Integer
		Get
			EventFirstObject = mvarEventFirstObject(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventFirstObject(Index) = Value
		End Set
	End Property
	
	Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
		Get
			EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventFirstObjectIndex(Index) = Value
		End Set
	End Property
	
	Public Property EventOperator(ByVal Index As Integer) As Integer
		Get
			EventOperator = mvarEventOperator(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventOperator(Index) = Value
		End Set
	End Property
	
	Public Property EventParameter(ByVal Index As Integer) As Integer
		Get
			EventParameter = mvarEventParameter(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventParameter(Index) = Value
		End Set
	End Property
	
	Public Property EventSecondLocation(ByVal Index As Integer) As Integer
		Get
			EventSecondLocation = mvarEventSecondLocation(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventSecondLocation(Index) = Value
		End Set
	End Property
	
	Public Property EventSecondObject(ByVal Index As Integer) As Integer
		Get
			EventSecondObject = mvarEventSecondObject(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventSecondObject(Index) = Value
		End Set
	End Property
	
	Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
		Get
			EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventSecondObjectIndex(Index) = Value
		End Set
	End Property
	
	Public Property EventValue(ByVal Index As Integer) As Single
		Get
			EventValue = mvarEventValue(Index)
		End Get
		Set(ByVal Value As Single)
			mvarEventValue(Index) = Value
		End Set
	End Property
	
	Public Property EventValueUnits(ByVal Index As Integer) As String
		Get
			EventValueUnits = mvarEventValueUnits(Index)
		End Get
		Set(ByVal Value As String)
			mvarEventValueUnits(Index) = Value
		End Set
	End Property
	
	''' <summary>
	''' GetTransientTextData prints the repeat note when this flag compares equal to -1, which is
	''' the numeric value of True in Visual Basic.
	''' </summary>
	Public Property RepeatTransient(ByVal Index As Integer) As Boolean
		Get
			RepeatTransient = mvarRepeatTransient(Index)
		End Get
		Set(ByVal Value As Boolean)
			mvarRepeatTransient(Index) = Value
		End Set
	End Property
	
	''' <summary>
	''' Returns an empty string for indexes outside 1..NumConstraints.
	''' </summary>
	Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
		Get
			If EXE_Mode Then
				On Error Resume Next
			End If
			
			If Index <= 0 Or Index > mvarNumConstraints Then
				ConstraintName = ""
			Else
				ConstraintName = mvarConstraintName(Index)
			End If
		End Get
	End Property
	
	Public ReadOnly Property NumConstraints() As Integer
		Get
			NumConstraints = mvarNumConstraints
		End Get
	End Property
	
	'Junction to which valve is attached
	
	Sub TransientUpdate()
	End Sub
	
	''' <summary>
	''' Builds a multi-line, tab-indented report. The first section lists control data from table 0,
	''' with event details when the transient is event-driven. The second section lists closing and
	''' opening loss data from tables 1 and 2. A section appears only when its table's first
	''' dependent column varies. If none vary, the result is an empty string.
	''' </summary>
	Public Function GetTransientTextData() As String
		
		'Purpose  : Builds a string containing text data for valve.
		
		Dim objData As RawDataSet
		'
		Dim ErrOffset As Integer
		'
		Dim TotalTextData As New StringBuilder
		'
		Dim ConditionText As String
		'
		Dim StartOpType As Integer
		Dim OpType As Integer
		'
		Dim varType As String
		'
		Dim NumPts As Integer
		
		objData = mvarTransientData(0)
		' The junction heading is written once when any of the three tables varies, so both
		' sections share it.
		If objData.YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or mvarTransientData(2).YDataVaries(1) Then
			TotalTextData.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)) _
							   .Append(" Transient Data:")
		End If
		
		If mvarTransientData(0).YDataVaries(1) Then
			'display time/events data
			If Me.TransientSpecialCondition = 1 Then
				TotalTextData.Append(vbNewLine) _
											   .Append(vbTab) _
											   .Append("Transient Special Condition set - transient data will be ignored")
			End If
			
			If Me.PctDependentValues = 1 Then
				TotalTextData.Append(vbNewLine) _
											   .Append(vbTab) _
											   .Append("Dependent values are a percent of steady-state values")
			End If
			
			' The loop below runs from StartOpType to ErrOffset. AbsoluteTime 0 (time data) or 1
			' (single event) leaves ErrOffset at 0, so only table 0 is listed. AbsoluteTime 2 or 3
			' (dual events) sets it to 1, so the second event from table 1 is listed too.
			StartOpType = 0
			ErrOffset = 0
			Select Case Me.AbsoluteTime
				Case 0
					TotalTextData.Append(vbNewLine) _
												   .Append(vbTab) _
												   .Append("Time Data")
					'
				Case 1
					TotalTextData.Append(vbNewLine) _
												   .Append(vbTab) _
												   .Append("Single Event Transient Data")
					'
				Case 2
					TotalTextData.Append(vbNewLine) _
												   .Append(vbTab) _
												   .Append("First Event of Cyclic Dual Event Transient Data")
					ErrOffset = 1
					'
				Case 3
					TotalTextData.Append(vbNewLine) _
												   .Append(vbTab) _
												   .Append("First Event of Sequential Dual Event Transient Data")
					ErrOffset = 1
			End Select
			'
			For OpType = StartOpType To ErrOffset
				If mvarTransientData(OpType).YDataVaries(1) Then
					' The second event gets its own blank line and heading. A heading is written
					' only for dual-event modes 2 and 3.
					If OpType = 1 Then
						TotalTextData.Append(vbNewLine)
						Select Case Me.AbsoluteTime
							Case 2
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Second Event of Cyclic Dual Event Transient Data")
								'
							Case 3
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Second Event of Sequential Dual Event Transient Data")
								'
						End Select
					End If
					' Event details appear only for event-driven transients. Time data
					' (AbsoluteTime 0) goes straight to the column labels.
					If Me.AbsoluteTime >= 1 Then
						'print event parameter
						TotalTextData.Append(vbNewLine) _
													   .Append(vbTab) _
													   .Append("Event Parameter: ") _
													   .Append(GetEventText(mvarEventParameter(OpType), False))
						'
						'Print location and criteria
						Select Case EventParameterType(mvarEventParameter(OpType))
							' EventParameterType decides the location text. -1 names one pipe end,
							' -2 names two pipe ends, and 1 to 3 name a junction. A location value
							' of 1 prints inlet, and any other value prints outlet.
							Case -1
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Event Location: Pipe ") _
															   .Append(ToSTR(mvarEventFirstObject(OpType)))
								If mvarEventFirstLocation(OpType) = 1 Then
									TotalTextData.Append(" inlet")
								Else
									TotalTextData.Append(" outlet")
								End If
								'
							Case -2
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Event First Location: Pipe ") _
															   .Append(ToSTR(mvarEventFirstObject(OpType)))
								If mvarEventFirstLocation(OpType) = 1 Then
									TotalTextData.Append(" inlet")
								Else
									TotalTextData.Append(" outlet")
								End If
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Event Second Location: Pipe ") _
															   .Append(ToSTR(mvarEventSecondObject(OpType)))
								If mvarEventSecondLocation(OpType) = 1 Then
									TotalTextData.Append(" inlet")
								Else
									TotalTextData.Append(" outlet")
								End If
								'
							Case 1, 2, 3
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Event Location: Junction ") _
															   .Append(ToSTR(mvarEventFirstObject(OpType)))
						End Select
						'
						'Print final "Event Criteria" Data
						If mvarEventParameter(OpType) <> 31 Then
							TotalTextData.Append(vbNewLine & vbTab & "Event Criteria: ")
							Select Case mvarEventParameter(OpType)
								' Parameters 8 to 10 describe a valve state, so the operator is
								' printed as state text and no value or units follow. Parameter 10
								' passes True to GetValveStateText, and 8 and 9 pass False.
								Case 0 To 7, 11 To 32
									TotalTextData.Append(GetOperatorText(mvarEventOperator(OpType)) & " " & ToSTR(mvarEventValue(OpType)) & " " & mvarEventValueUnits(OpType))
								Case 8, 9
									TotalTextData.Append(GetValveStateText(mvarEventOperator(OpType), False))
								Case 10
									TotalTextData.Append(GetValveStateText(mvarEventOperator(OpType), True))
							End Select
						Else
							ConditionText = "M" _
											  & Format(mvarEventOperator(OpType), "000")
							TotalTextData.Append(GetMultiConditionEventInfo(TransientEventMultiConditionList(ConditionText), 5, TransientEventSimpleList, TransientEventMultiConditionList))
						End If
					End If
					'
					'add column labels
					Select Case Me.ValveType
						Case 2
							If Me.ControlType = 0 Then
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Time") _
															   .Append(vbTab) _
															   .Append("Vol. Flow Rate ")
							ElseIf Me.ControlType = 1 Then 
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Time") _
															   .Append(vbTab) _
															   .Append("Mass Flow Rate ")
							End If
						Case 0, 1
							If Me.ValveType = 0 Then
								varType = "Downstream"
							Else
								varType = "Upstream"
							End If
							If Me.Stagnation = 0 Then
								If Me.ControlType = 0 Then
									TotalTextData.Append(vbNewLine) _
																   .Append(vbTab) _
																   .Append("Time") _
																   .Append(vbTab) _
																   .Append(varType) _
																   .Append(" EGL ")
								ElseIf Me.ControlType = 1 Then 
									TotalTextData.Append(vbNewLine) _
																   .Append(vbTab) _
																   .Append("Time") _
																   .Append(vbTab) _
																   .Append(varType) _
																   .Append(" Stagnation Pressure ")
								End If
							Else
								If Me.ControlType = 0 Then
									TotalTextData.Append(vbNewLine) _
																   .Append(vbTab) _
																   .Append("Time") _
																   .Append(vbTab) _
																   .Append(varType) _
																   .Append(" HGL ")
								ElseIf Me.ControlType = 1 Then 
									TotalTextData.Append(vbNewLine) _
																   .Append(vbTab) _
																   .Append("Time") _
																   .Append(vbTab) _
																   .Append(varType) _
																   .Append(" Static Pressure ")
								End If
							End If
						Case 3
							If Me.ControlType = 0 Then
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Time") _
															   .Append(vbTab) _
															   .Append("Head Loss ")
							ElseIf Me.ControlType = 1 Then 
								TotalTextData.Append(vbNewLine) _
															   .Append(vbTab) _
															   .Append("Time") _
															   .Append(vbTab) _
															   .Append("Pressure Loss ")
							End If
					End Select
					' The units caption is either the control units or a percent-of-steady-state
					' caption, following PctDependentValues.
					If Me.PctDependentValues = 0 Then
						TotalTextData.Append(AddParen(Me.ControlUnits, False))
					Else
						TotalTextData.Append(AddParen("Percent of Steady Value", False))
					End If
					'print data
					For NumPts = 1 To mvarTransientData(OpType).NumDataPoints
						TotalTextData.Append(vbNewLine) _
												   .Append(vbTab) _
												   .Append(ToSTR(mvarTransientData(OpType).XValue(NumPts))) _
												   .Append(vbTab) _
												   .Append(ToSTR(mvarTransientData(OpType).YValue(NumPts, 1)))
					Next NumPts
					If mvarRepeatTransient(OpType) = -1 Then
						TotalTextData.Append(vbNewLine) _
													   .Append(vbTab) _
													   .Append("Repeat data at end")
					End If
				End If
			Next OpType
		End If
		'==================================================================================================
		If mvarTransientData(1).YDataVaries(1) Or mvarTransientData(2).YDataVaries(1) Then
			'Add Open Pct data to string
			If mvarTransientData(0).YDataVaries(1) Then
				TotalTextData.Append(vbNewLine)
			End If
			If Me.PctDependentValuesFailure = 1 Then
				TotalTextData.Append(vbNewLine) _
											   .Append(vbTab) _
											   .Append("Dependent values are a percent of steady-state values")
			End If
			' Table 1 is labelled Closing and table 2 Opening. When both vary, a blank line is
			' inserted between them.
			For OpType = 1 To 2
				If mvarTransientData(OpType).YDataVaries(1) Then
					If OpType = 2 Then
						If mvarTransientData(1).YDataVaries(1) Then
							TotalTextData.Append(vbNewLine)
						End If
						'print label and column headings
						TotalTextData.Append(vbNewLine) _
										   .Append(vbTab) _
										   .Append("Opening Transient")
						'
					Else
						TotalTextData.Append(vbNewLine) _
									   .Append(vbTab) _
									   .Append("Closing Transient")
					End If
					'
					If Me.LossType = -1 Then
						TotalTextData.Append(vbNewLine) _
								   .Append(vbTab) _
								   .Append("Time") _
								   .Append(vbTab) _
								   .Append("None")
					ElseIf Me.LossType = 0 Then 
						TotalTextData.Append(vbNewLine) _
								   .Append(vbTab) _
								   .Append("Time") _
								   .Append(vbTab) _
								   .Append("Cv")
					ElseIf Me.LossType = 7 Then 
						TotalTextData.Append(vbNewLine) _
								   .Append(vbTab) _
								   .Append("Time") _
								   .Append(vbTab) _
								   .Append("Kv")
					ElseIf Me.LossType = 1 Then 
						TotalTextData.Append(vbNewLine) _
								   .Append(vbTab) _
								   .Append("Time") _
								   .Append(vbTab) _
								   .Append("K")
					End If
					'
					'print data
					For NumPts = 1 To mvarTransientData(OpType).NumDataPoints
						TotalTextData.Append(vbNewLine) _
								   .Append(vbTab) _
								   .Append(ToSTR(mvarTransientData(OpType).XValue(NumPts))) _
								   .Append(vbTab) _
								   .Append(ToSTR(mvarTransientData(OpType).YValue(NumPts, 1)))
					Next NumPts
				End If
			Next OpType
		End If
		
		'Assign the string
		GetTransientTextData = TotalTextData.ToString
		
	End Function
	
	
	''' <summary>
	''' Checks a requested edit against the valve's settings and applies it, returning an error
	''' code. It starts from chngerrNone, so any path that does not set an error reports success. In
	''' EXE_Mode runtime errors are suppressed rather than raised.
	''' </summary>
	Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum
		'Purpose  :Changes the indicated parameter to the new value
		
		Dim NewSingleValue As Single
		Dim NewIntValue As Integer
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		'Return with no error
		ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone
		
		Select Case PrameterID
			' A special condition of 0, 1 or 2 returns no error. Any other value is reported as
			' invalid.
			Case ComponentData.ChangeParamsEnum.prmPipeSpecialCond
				NewIntValue = NewIntParam
				Select Case NewIntValue
					Case 0, 1, 2
						ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone
						Exit Function
					Case Else
						ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
				End Select
				'
			Case ComponentData.ChangeParamsEnum.prmPipeOptLevel
				' An OptimizeFlag of -1 blocks the change. Otherwise the current flag is passed to
				' ChangeIntegerValue with the requested change, the result is read back from
				' NewIntValue, and only 0, 2 or 3 is stored.
				If Me.OptimizeFlag <> -1 Then
					NewIntValue = Me.OptimizeFlag
					Call ChangeIntegerValue(ChangeCode, NewIntParam, NewIntValue, ChangeJctSpecificParams)
					If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						Select Case NewIntValue
							Case 0, 2, 3
								Me.OptimizeFlag = NewIntValue
								Exit Function
							Case Else
								ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End Select
					End If
				Else
					ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
				End If
				
			' A positive setting is always accepted. A zero or negative setting is accepted only
			' for pressure valve types 0 and 1, and only if converting it from the control units
			' to psia gives a positive absolute pressure.
			Case ComponentData.ChangeParamsEnum.prmJctCtrlValveSetting
				NewSingleValue = ControlValue
				Call ChangeSingleValue(ChangeCode, NewSingleParam, NewSingleValue, ChangeJctSpecificParams)
				If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If NewSingleValue > 0 Then
						ControlValue = NewSingleValue
					Else
						'see if it's a pressure
						If Me.ValveType = 0 Or Me.ValveType = 1 Then
							Dim AbsolutePressure As Single = ConvertPressure(NewSingleValue, Me.ControlUnits, "psia", -1)
							If AbsolutePressure > 0 Then
								ControlValue = NewSingleValue
							Else
								ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				End If
				
			Case ComponentData.ChangeParamsEnum.prmJctCtrlValveFullOpenLoss
				' The full-open loss can be edited only when LossType is 0, 1 or 7, and the new
				' value must be positive. Any other loss type, such as -1, is reported as a
				' conflict.
				Select Case Me.LossType
					Case 0, 1, 7
						NewSingleValue = Me.FullOpenLoss
						Call ChangeSingleValue(ChangeCode, NewSingleParam, NewSingleValue, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
							If NewSingleValue > 0 Then
								Me.FullOpenLoss = NewSingleValue
							Else
								ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					Case Else
						ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select
				
			Case ComponentData.ChangeParamsEnum.prmJctCtrlValveXt
				' Xt is editable only for LossType 0 or 7 (Cv or Kv in the report) and must be
				' positive. K and other loss types report a conflict.
				Select Case Me.LossType
					Case 0, 7
						NewSingleValue = Me.FullOpenXt
						Call ChangeSingleValue(ChangeCode, NewSingleParam, NewSingleValue, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
							If NewSingleValue > 0 Then
								Me.FullOpenXt = NewSingleValue
							Else
								ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					Case Else
						ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select
				
			Case Else
				ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
				
		End Select
		
	End Function
	
	''' <summary>
	''' Latches the valve into a failed or added-pressure state at most once. After either flag is
	''' set, later calls return immediately, so ValveFailureTime keeps the first CurrentTime
	''' recorded.
	''' </summary>
	Public Sub ReviewValveCondition(Optional ByRef CurrentTime As Single = 0)
		'
		
		If Me.ValveFailed Or Me.ValveAddedPressure Then
			Exit Sub
		End If
		'
		If JctObj(ParentJctIndex).SpecialCondition = 0 Then
			If JctObj(ParentJctIndex).GetJctState() <> 0 Then
				'Failed
				Me.ValveFailed = True
				Me.ValveFailureTime = CurrentTime
			ElseIf JctObj(ParentJctIndex).JControlValve.AlwaysControl And JctObj(ParentJctIndex).ModelStatus = 11 Then 
				'Pressure Added
				Me.ValveAddedPressure = True
				Me.ValveFailureTime = CurrentTime
			End If
		End If
	End Sub
	
	
End Class
