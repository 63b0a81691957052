Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports EGIS.ShapeFileLib
Imports Northwoods.Go
Imports System.Threading
Imports System.ComponentModel

Partial Module SolverTransient_Mod
	
	' this table holds a set of pipes and sections to be each divided amongst solver threads 
	Friend Class PipeAndSectionTable
		Inherits List(Of PipeAndSection)

		''' <summary>
		''' One list of pipe indices per transient-update thread, built by DividePipes and consumed
		''' by PipeTransientUpdateR.
		''' </summary>
		Friend Property pipeLists As List(Of List(Of Integer))

		''' <summary>
		''' One entry per calc thread. Starts(i) and Ends(i) bound thread i's contiguous block of
		''' this table, so a block can begin or end partway through a pipe.
		''' </summary>
		Friend Property PipeAndSectionStarts() As PipeAndSection()
		Friend Property PipeAndSectionEnds() As PipeAndSection()

		Public Sub New()
			' A thread count of zero means "use the default", so 2 calc threads and 4
			' transient-update threads are filled in here. This must happen before the division
			' steps, which size their work sets from these counts.
			If ComponentData.TransientControl.NumPipeCalcThreads = 0 Then
				ComponentData.TransientControl.NumPipeCalcThreads = 2
			End If
			If ComponentData.TransientControl.NumPipeTransientThreads = 0 Then
				ComponentData.TransientControl.NumPipeTransientThreads = 4
			End If

			' Order matters. DivideSections indexes items of this table, so the table must be
			' built first. BuildSectionTable may also lower the thread counts that both divisions
			' then use.
			BuildSectionTable()
			DividePipes()
			DivideSections()
		End Sub

		Public Sub BuildSectionTable()
			Dim sInit As String = ""
			Dim ii As Integer
			Dim pipeList As New List(Of Integer)
			Dim threadNo As Long = 1

			Dim pipeSize As Long
			Dim pipeSize2 As Long

			' Clear first so that rebuilding the table does not append duplicate entries.
			Clear()

			UseThreads = ComponentData.TransientControl.UseThreads

			' Entries run pipe by pipe, then section by section (pipes 1..MaxPipeIndex, sections
			' 1..NSections). DivideSections relies on this order to give each thread a contiguous
			' run.
			For ii = 1 To MaxPipeIndex
				For s_index = 1 To PipeObj(ii).NSections
					Dim item As PipeAndSection
					item = New PipeAndSection
					item.PipeIndex = ii
					item.SectionIndex = s_index
					Add(item)
				Next
			Next

			' Threading is kept only for tables of more than 1000 sections. When there are no more
			' pipes than transient threads, the transient count drops to MaxPipeIndex - 1, but
			' never below 1.
			If Count > 1000 Then
				If MaxPipeIndex <= ComponentData.TransientControl.NumPipeTransientThreads Then
					''''''''''''''''''''''''''''''
					' for testing
					''''''''''''''''''''''''''''''
					'For testing set NumPipeCalcThreads to 1 (zero will reset to default)
					' for transient pipe calcs special model
					ComponentData.TransientControl.NumPipeCalcThreads = 2
					ComponentData.TransientControl.NumPipeTransientThreads = If(MaxPipeIndex > 1, MaxPipeIndex - 1, 1)
					''''''''''''''''''''''''''''''''''''
				End If
			Else
				UseThreads = False
			End If

		End Sub

		Public Sub DividePipes()
			Dim newPipeTable As New List(Of List(Of Integer))

			Dim pipeClaims As New List(Of Tuple(Of Integer, Integer))
			'create the claims to give to the division methods
			For i = 1 To MaxPipeIndex
				pipeClaims.Add(New Tuple(Of Integer, Integer)(i, PipeObj(i).NSections))
			Next
			' Pipes are weighted by their section count, so the transient threads get groups of
			' roughly equal work rather than equal numbers of pipes.
			For Each listOfPipes In CommonNumbers.MultiFit(pipeClaims, Function(x As Tuple(Of Integer, Integer)) x.Item2, ComponentData.TransientControl.NumPipeTransientThreads, 10, False)
				Dim list As New List(Of Integer)
				For Each p In listOfPipes
					list.Add(DirectCast(p, Tuple(Of Integer, Integer)).Item1)
				Next
				newPipeTable.Add(list)
			Next
			pipeLists = newPipeTable

		End Sub

		Public Sub DivideSections()

			'****Divides the (pipe,section) table into parts for the pipe
			'solver threads. Each thread returns its results into the shared
			'section table, the table is then recursed to produce station
			'through the whole set of pipes.

			Dim secPerThread As Integer
			Dim startPipeSec As Integer
			Dim endPipeSec As Integer

			ReDim PipeAndSectionStarts(ComponentData.TransientControl.NumPipeCalcThreads - 1)
			ReDim PipeAndSectionEnds(ComponentData.TransientControl.NumPipeCalcThreads - 1)

			' calc pipe range in each solver thread
			secPerThread = CInt(CDbl(Count - 1) / CDbl(ComponentData.TransientControl.NumPipeCalcThreads))

			'Count - 1 in points

			startPipeSec = 0
			' Worked example: Count = 1001 with 2 calc threads gives secPerThread = 500, so thread
			' 1 covers items 0..500 and thread 2 covers items 501..1000.
			endPipeSec = secPerThread

			Try
				For I = 0 To ComponentData.TransientControl.NumPipeCalcThreads - 1

					Dim startItem As PipeAndSection
					startItem.PipeIndex = Item(startPipeSec).PipeIndex
					startItem.SectionIndex = Item(startPipeSec).SectionIndex
					PipeAndSectionStarts(I) = startItem

					Dim endItem As PipeAndSection
					endItem.PipeIndex = Item(endPipeSec).PipeIndex
					endItem.SectionIndex = Item(endPipeSec).SectionIndex
					PipeAndSectionEnds(I) = endItem

					' The next block starts one past the previous end, so blocks overlap only once the
					' table has run out, and then only on its last item.
					startPipeSec = endPipeSec + 1
					If startPipeSec > Count - 1 Then
						startPipeSec = Count - 1
					End If
					endPipeSec = endPipeSec + secPerThread
					' Clamped so a block never reaches past the last item of the table.
					If endPipeSec >= Count - 1 Then
						endPipeSec = Count - 1
					End If

				Next
			Catch ex As Exception
				' With a single item, secPerThread is 0 and every thread starts on that item.
				' The last thread is then given that one item as its start.
				If Count = 1 Then
					'when count equals 1 sec per thread is zero
					PipeAndSectionStarts(ComponentData.TransientControl.NumPipeCalcThreads - 1).PipeIndex = Item(Count - 1).PipeIndex
					PipeAndSectionStarts(ComponentData.TransientControl.NumPipeCalcThreads - 1).SectionIndex = Item(Count - 1).SectionIndex
				End If
			End Try

			' The last thread's end is always forced to the last item, so rounding in secPerThread
			' never drops the tail. Example: Count = 1002 with 2 threads gives 1001 / 2 = 500.5.
			' CInt rounds this to 500, so the loop ends at item 1000, and this line extends the
			' end to item 1001.
			PipeAndSectionEnds(ComponentData.TransientControl.NumPipeCalcThreads - 1).PipeIndex = Item(Count - 1).PipeIndex
			PipeAndSectionEnds(ComponentData.TransientControl.NumPipeCalcThreads - 1).SectionIndex = Item(Count - 1).SectionIndex

		End Sub

		''' <summary>
		''' Lists each calc thread's section range (t1, t2, ...) followed by each transient thread's
		''' pipe group. Pipes are shown by their Number, not by their index.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim sInit As String = ""
			sInit = sInit & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pipe and Section Divisions (flow and pressure calculations)") & " - " &
			LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes") & " = " & MaxPipeIndex & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Sections") & " = " & PipeAndSections.Count & vbCrLf
			For i As Integer = 0 To PipeAndSectionStarts.Length - 1
				sInit = sInit & "     t" & i + 1 & " - " &
				LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & " " & PipeObj(PipeAndSectionStarts(i).PipeIndex).Number.ToString & " s(" & PipeAndSectionStarts(i).SectionIndex.ToString & ")  " &
														 LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "to") & " " &
														 LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & " " & PipeObj(PipeAndSectionEnds(i).PipeIndex).Number.ToString & " s(" & PipeAndSectionEnds(i).SectionIndex.ToString & ")" & vbCrLf
			Next i

			sInit = sInit & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pipe Divisions (characteristic line calculations)") & ":" & vbCrLf
			For i As Integer = 0 To pipeLists.Count - 1
				Dim strList As New List(Of Integer)
				For k As Integer = 0 To pipeLists(i).Count - 1
					strList.Add(PipeObj(pipeLists(i)(k)).Number)
				Next

				sInit = sInit & "     t" & i + 1 & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & ": " & String.Join(", ", strList) & vbCrLf
			Next

			Return sInit
		End Function

	End Class

#Region "Transient Updating, Extrapolation and Corrections --> For Main CHAR solver thread"

	'********************************************************************************************
	' RunStandardBoundary is the master function that solves all junctions one by one with one
	' equation at a time, except for super junctions, Valve associations and the like, which are
	' handled differently.
	'********************************************************************************************
	Private Sub RunStandardBoundary(ByVal JctIndex As Integer,
							ByVal CurrentTime As Single,
							ByVal CurrentStep As Long,
							Optional ByVal UpdateLastStepVals As Boolean = True)
		Dim errstr As String

		' The module flag carries this call's setting into the component calculations. It is set
		' back to True at the end so later callers see the default.
		SolverTransient_Mod.UpdateLastStepVals = UpdateLastStepVals
		' Junction index is 1 to num junctions

		'****************************************************************************************
		'This routine solves the junction equations as follows:
		'The junctions per se, valve junctions and other component junctions are solved here in
		'a "comprehensive manner. Each junction is solved separately using a set of equations around
		'the junction (Continuity and energy around the specific junction). This also means that if
		'cavitation or gas, or simultaneous cavitation and gas exists then this is modeled here and
		'will work seamlessly
		'****************************************************************************************

		With JctObj(JctIndex)

			Select Case .JctType
				'UPGRADE_WARNING: Couldn't resolve default property of object JctObj. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Case JctTypeEnum.JTairvalve
					If .SpecialCondition = False Then
						' At step 0, an air valve with a non-zero Zone is not solved at all.
						If CurrentStep = 0 And JctObj(JctIndex).JAirValve.Zone <> 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object JctObj. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							' it is too early for air to enter and exit values
						Else
							AirValveCalc(JctIndex, CurrentTime)
						End If
					Else
						' Under a special condition the component is bypassed: a junction with one
						' pipe is solved as a dead end, and one with more pipes as a branch.
						If .NumberOfPipes = 1 Then
							DeadEndCalc(JctIndex)
						Else
							BranchCalc(JctIndex, CurrentTime)
						End If
					End If
				Case JctTypeEnum.JTareachange
					AreaChangeCalc(JctIndex)
				Case JctTypeEnum.JTbranch
					BranchCalc(JctIndex, CurrentTime)
				Case JctTypeEnum.JTcheckvalve
					CheckValveCalc(JctIndex, CurrentTime)
				Case JctTypeEnum.JTcontrolvalve
					' SpecialCondition 6 always uses the plain valve calculation. SpecialCondition
					' 2 uses it only on step 0.
					If .SpecialCondition = 6 Then
						ValveCalc(JctIndex, CurrentTime, True)
					ElseIf .SpecialCondition = 2 And CurrentStep = 0 Then
						ValveCalc(JctIndex, CurrentTime, True)
					Else
						' Check State of Control Valve FCV and override conditions
						If CBool(CInt(.JControlValve.OverrideFunction)) Then
							CheckCVOverrideStateChange(JctIndex, CurrentTime, True, errstr)
						End If
						'Check CV state.
						If .JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
							Select Case .JControlValve.OverrideFunction
								Case cvoverrideFunctionEnum.cvoverrideFunctionPressure, cvoverrideFunctionEnum.cvoverrideFunctionLowFlow
									ControlValvePressureCalc(JctIndex, CurrentTime)
								Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
									ControlValveFCVCalc(JctIndex, CurrentTime)
							End Select
						ElseIf .JControlValve.TransientState = 10 Then
							ValveCalc(JctIndex, CurrentTime, True)
						Else
							Select Case .JControlValve.ValveType
								Case ValveTypeEnum.valveHCV, ValveTypeEnum.valvePRCV, ValveTypeEnum.valveFCV
									ControlValveCalc(JctIndex, CurrentTime)
								Case ValveTypeEnum.valvePDCV
									ControlValvePDCVCalc(JctIndex, CurrentTime)
							End Select
						End If
					End If
				Case JctTypeEnum.JTdeadend
					DeadEndCalc(JctIndex)
				Case JctTypeEnum.JTbend
					BendCalc(JctIndex)
				Case JctTypeEnum.JTflowknown
					' Above 1, the junction is solved as an infinite pipe. If InfinitePipeMethod
					' matches neither case, nothing is solved here.
					If .JFlowKnown.TransientSpecialCondition <= 1 Then
						FlowKnownCalc(JctIndex, CurrentTime)
					Else
						Select Case InfinitePipeMethod
							Case E_InfinitePipeMethod.InfinitePipeImplicit
								InfinitePipeCalc_New(JctIndex, CurrentStep)
							Case E_InfinitePipeMethod.InfinitePipeVariable
								InfinitePipeCalc(JctIndex)
						End Select
					End If
				Case JctTypeEnum.JTgasaccumulator
					If .SpecialCondition = False And .JGasAccumulator.GACompletelyVented = False Then
						GasAccumulatorCalc(JctIndex, CurrentTime)
					Else
						If .NumberOfPipes = 1 Then
							DeadEndCalc(JctIndex)
						Else
							BranchCalc(JctIndex, CurrentTime)
						End If
					End If
				Case JctTypeEnum.JTgeneralcomponent
					GeneralComponentCalc(JctIndex)
				Case JctTypeEnum.JTliquidaccumulator
					If .SpecialCondition = False Then
						LiquidAccumulatorCalc(JctIndex)
					Else
						If .NumberOfPipes = 1 Then
							DeadEndCalc(JctIndex)
						Else
							BranchCalc(JctIndex, CurrentTime)
						End If
					End If
				Case JctTypeEnum.JTpump
					If .JPump.PumpCategory = PumpCatEnum.pumpAsTurbine Then
						PumpAsTurbineCalc(JctIndex, CurrentTime)
					Else
						'UPGRADE_WARNING: Couldn't resolve default property of object JctObj. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						PumpCalc(JctIndex, CurrentTime)
					End If
				Case JctTypeEnum.JTturbine
					TurbineJctCalc(JctIndex, CurrentTime)
				Case JctTypeEnum.JTpressureknown
					If .JPresKnown.TransientSpecialCondition <= 1 Then
						PressureKnownCalc(JctIndex, CurrentTime)
					Else
						Select Case InfinitePipeMethod
							Case E_InfinitePipeMethod.InfinitePipeImplicit
								InfinitePipeCalc_New(JctIndex, CurrentStep)
							Case E_InfinitePipeMethod.InfinitePipeVariable
								InfinitePipeCalc(JctIndex)
						End Select
					End If
				Case JctTypeEnum.JTreliefvalve
					ReliefValveCalc(JctIndex, CurrentTime)
				Case JctTypeEnum.JTreservoir
					ReservoirCalc(JctIndex, CurrentTime)
				Case JctTypeEnum.JTspray
					' Spray is also solved under a special condition once time is past zero,
					' provided transient data exists and the transient special condition is off.
					If .SpecialCondition = False Or (.TransientDataExists And .TransientSpecialCondition = False And CurrentTime > 0) Then
						SprayCalc(JctIndex, CurrentTime)
					Else
						If .NumberOfPipes = 1 Then
							DeadEndCalc(JctIndex)
						Else
							BranchCalc(JctIndex, CurrentTime)
						End If
					End If
				Case JctTypeEnum.JTsurgetank
					If .SpecialCondition = False Then
						If Not JctObj(JctIndex).JSurgeTank.DippingTubeUsed Then
							SurgeTankCalc(JctIndex, CurrentTime)
						Else
							DippingTubeCalc(JctIndex, CurrentTime)
						End If
					Else
						If .NumberOfPipes = 1 Then
							DeadEndCalc(JctIndex)
						Else
							BranchCalc(JctIndex, CurrentTime)
						End If
					End If
				Case JctTypeEnum.JTteewye
					TeeWyeCalc(JctIndex)
				Case JctTypeEnum.JTvalve
					ValveCalc(JctIndex, CurrentTime, False)
				Case JctTypeEnum.JTvolumebalance
					VolumeBalanceCalc(JctIndex)

				Case JctTypeEnum.JTdowndrill
					VenturiCalc(JctIndex)
				Case JctTypeEnum.JTscreen
					ScreenCalc(JctIndex)
				Case JctTypeEnum.JTorifice
					OrificeCalc(JctIndex)

				Case JctTypeEnum.JTweir
					If .SpecialCondition = False Then
						' The weir alone receives the module-level DeltaTime and
						' AllowExtrapolation.
						WeirCalc(JctIndex, CurrentTime, DeltaTime, AllowExtrapolation)
					Else
						BranchCalc(JctIndex, CurrentTime)
					End If
			End Select
		End With
		SolverTransient_Mod.UpdateLastStepVals = True
	End Sub


#End Region


#Region "Threaded Transient Solver"

	''' <summary>
	''' used in transient updating for pipes.
	''' works in tandem with pipecalcR
	''' </summary>
	Friend Class PipeTransientUpdateR

		Private mvarDoneEvent As ManualResetEvent
		Private mvarPipes As List(Of Integer)

		Sub New(pipes As List(Of Integer), ByVal doneEvent As ManualResetEvent)
			mvarPipes = pipes
			mvarDoneEvent = doneEvent
		End Sub

		''' <summary>
		''' The done event is set only after every pipe in the group has been updated, so a waiter
		''' on it sees the whole group finished.
		''' </summary>
		Friend Sub ThreadPoolCallBack(ByVal threadContext As Object)
			Dim threadIndex As Integer = CInt(threadContext)

			' Begin process for pipe calcs
			UpdatePipes(mvarPipes)

			'Next pipe
			mvarDoneEvent.Set()
		End Sub

		Private Sub UpdatePipes(pipes As List(Of Integer))
			For Each index In pipes
				PipeObj(index).TransientUpdate()
			Next
		End Sub

	End Class

	Partial Friend Class PipeCalcR

		Private mvarCurrentStep As Integer
		Private mvarPipeStart As Integer
		Private mvarPipeEnd As Integer
		Private mvarSecStart As Integer
		Private mvarSecEnd As Integer
		Private mvarDoneEvent As ManualResetEvent

		Friend ReadOnly Property CurrentStep() As Integer
			Get
				Return mvarCurrentStep
			End Get
		End Property

		Friend ReadOnly Property PipeStart() As Integer
			Get
				Return mvarPipeStart
			End Get
		End Property

		Friend ReadOnly Property PipeEnd() As Integer
			Get
				Return mvarPipeEnd
			End Get
		End Property

		Friend ReadOnly Property SectionStart() As Integer
			Get
				Return mvarSecStart
			End Get
		End Property

		Friend ReadOnly Property SectionEnd() As Integer
			Get
				Return mvarSecEnd
			End Get
		End Property

		Public Sub New(ByVal CurrentStep As Integer, ByVal iPipeStart As Integer, ByVal iPipeEnd As Integer,
					   ByVal iSectionStart As Integer, ByVal iSectionEnd As Integer, ByVal doneEvent As ManualResetEvent)
			mvarPipeStart = iPipeStart
			mvarPipeEnd = iPipeEnd
			mvarSecStart = iSectionStart
			mvarSecEnd = iSectionEnd
			mvarDoneEvent = doneEvent
			mvarCurrentStep = CurrentStep
		End Sub

		' Wrapper method for use with thread pool.
		Friend Sub ThreadPoolCallBack(ByVal threadContext As Object)
			Dim threadIndex As Integer = CInt(threadContext)

			' The done event is set after the whole range has been calculated, which signals the
			' waiting thread that this worker is finished.
			PipeCalcRange(mvarCurrentStep, mvarPipeStart, mvarPipeEnd, mvarSecStart, mvarSecEnd)

			mvarDoneEvent.Set()
		End Sub
	End Class

#End Region

End Module
