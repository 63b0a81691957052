' Works out where a value sits in the record sequence of a transient output file, and finds
' extreme per-section summary values across pipes. GetRecord places each calculation step's data
' as back-to-back blocks in a fixed order of object types, with separate bases for static and cost
' report data. GetTransWHRecord and GetAxPointRecord address the waterhammer and axial-point
' regions, and both pick the time step slot as Int(localTimeStep / Frequency).
' GetMaxMinWHValueOverall and GetHiLowWHValueOverall walk every compute section of the chosen
' pipes through GetMaxMinTransWHSummaryValue, converting to gauge pressure per section when asked.
' GetFilePipeIndexes turns pipe tags into file pipe indexes for the hi/low scan.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.IO

Partial Friend Class TransientOutputFile


	'New variables to store number of params and record orders
	'new optimizer lines - These get updated in SetupStatic
	'new w/h record lines

	Private Function GetAxPointRecord(ByRef FilePipeIndex As Integer, ByRef AxPoint As Long, _
									ByRef AxPointParam As GlobalDeclarations.PipeInternalParameters, Optional ByRef localTimeStep As Long = 0) As Long
		' With no axial-point records in the file there is nothing to address, so 0 is returned
		' whatever the arguments are.
		If OverallTotalAxPointRecs = 0 Then
			GetAxPointRecord = 0
		Else
			Dim retDbl As Long
			Dim StepIndex, pipeNumAxPoints As Integer
			Dim pipeStartAxPointRec As Long
			' Int floors the quotient, so every time step inside one output interval shares one
			' slot; for example localTimeStep 25 with Frequency 10 gives StepIndex 2.
			StepIndex = Int(localTimeStep / Frequency)
			' Both per-step lists are indexed by a zero-based pipe position, hence FilePipeIndex -
			' 1; the outer index is the step slot.
			pipeStartAxPointRec = AxPointStartRecListByStep.Item(StepIndex).Item(FilePipeIndex - 1)
			pipeNumAxPoints = NumPipeAxPointsByStep.Item(StepIndex).Item(FilePipeIndex - 1)
			' Within one pipe the records are parameter-major: each parameter takes
			' pipeNumAxPoints consecutive records. For example start 100, parameter 3, 20 points
			' and AxPoint 5 give 100 + 2*20 + 5 = 145.
			retDbl = pipeStartAxPointRec + (AxPointParam - 1) * pipeNumAxPoints
			retDbl = retDbl + AxPoint
			GetAxPointRecord = retDbl
		End If
	End Function
	''' <summary>
	''' Returns a record in the waterhammer region, built from the region start, a whole-step stride
	''' and the object's start within a step. When FilePipeIndex and jct are both 0 or less, no
	''' branch runs and the Long default 0 is returned.
	''' </summary>
	Private Function GetTransWHRecord(Optional ByRef FilePipeIndex As Integer = 0, Optional ByRef nSec As Long = 0, Optional ByRef jct As Integer = 0, Optional ByRef localTimeStep As Long = 0, Optional ByRef SectionIndex As Long = -1, Optional ByRef LiqFullRecord As Boolean = False) As Long
		'record order is: pipe l/v/h var indexed by sections, jct condition indexed by jct, pump xpower, var indexed by various categories
        Dim Record As Long
        ' A positive FilePipeIndex takes precedence, so jct is looked at only when no pipe is
        ' given.
        If FilePipeIndex > 0 Then
            'pipe start records
            Record = StartingTransWHRecord
            ' Each saved step takes NumPointsPerTransWHStep records, so the step slot times that
            ' stride skips all earlier steps.
            Record = Record + NumPointsPerTransWHStep * Int(localTimeStep / Frequency)
            Record = Record + PipeStartRec(FilePipeIndex)
            ' The pipe's start record holds the liquid-full value, so a LiqFullRecord request
            ' stops here without any section offset.
            If LiqFullRecord Then
                'do nothing, record is already placed at the correct location
            Else
                ' When the pipe output supports partially full flow, the liquid-full slot comes
                ' first, and section records start one place later.
                If PipeOutputSupportsPartiallyFull Then
                    Record = Record + 1
                End If
                ' An explicit SectionIndex of 0 or more is used as given; the -1 default falls
                ' back to looking up nSec. Example: start 1000, stride 500, step slot 2, pipe
                ' start 40, partially full, section 3 gives 1000 + 1000 + 40 + 1 + 3 = 2044.
                If (SectionIndex >= 0) Then
                    Record = Record + SectionIndex
                Else
                    Record = Record + GetPipeSectionIndex(FilePipeIndex, nSec)
                End If
            End If
        ElseIf jct > 0 Then
            'jct start records
            'not yet tested
            Record = StartingTransWHRecord
            ' Junction records use the same region start and step stride as pipes, differing only
            ' in the start taken from JctStartRec.
            Record = Record + NumPointsPerTransWHStep * Int(localTimeStep / Frequency)
            Record = Record + JctStartRec(jct)
        End If
        ' Pipe records are offset by section, but junction records are the junction's start record
        ' alone.
        GetTransWHRecord = Record
    End Function
	''' <summary>
	''' Returns the record for one parameter of one object. Dynamic data for a step is laid out as
	''' consecutive blocks in this order: pipe, junction, pump, valve, heat exchanger, tank, pipe
	''' HT, goal-seek variables, goals, optimizer pipes, pumps, CVs and general junctions, slurry,
	''' pipe fluid, then junction fluid. Each block's base is the sum of the sizes of all blocks
	''' before it, so changing any block's size or order moves every later block. Static and cost
	''' report records use their own bases instead.
	''' </summary>
	Private Function GetRecord(ByRef ObjectType As GlobalDeclarations.TransObjTypeEnum, ByRef ObjectIndex As Integer, ByRef ParamIndex As Integer, Optional ByRef localTimeStep As Integer = 0, Optional ByRef ObjectFluidID As Long = 0) As Long
		Dim iTableRecord As Integer
		Dim Record As Long
        Dim intFluid, fluidPipeParam, fluidJctParam As Integer

		'record order is: pipe l/v/h var indexed by sections, jct condition indexed by jct, pump xpower, var indexed by various categories
		'static data begins with total # pipes by # pipe parameters
		'     then total # valves by # of valve params
		'     then total # pumps by # of pump params
		'     etc.
		Record = StartingTransRecord - 1
		' For this application the base is left at StartingTransRecord - 1 and localTimeStep is
		' not used, so every call addresses the same block.
		If OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse Then
			'Set record to zero for beginning of regular data block standard formula works
		ElseIf OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberXStream Then
			' For this application only the step-0 axial-point offset is added, with no per-step
			' stride.
			If OverallTotalAxPointRecs > 0 Then
				Record = Record + AxPointsTotalRecOffsetForStep.Item(0)
			End If
		Else
			Dim StepIndex As Integer
			StepIndex = Int(localTimeStep / Frequency)
			' Example: NumPointsPerCalculationStep 300, Frequency 5 and localTimeStep 12 give
			' StepIndex 2, which adds 600 records.
			Record = Record + NumPointsPerCalculationStep * StepIndex
			' The offset list holds 0 for the first step, so step 0 is skipped and later steps add
			' the axial-point records stored before them.
			If OverallTotalAxPointRecs > 0 And StepIndex > 0 Then
				Record = Record + AxPointsTotalRecOffsetForStep.Item(StepIndex) 'add in offset for w/h data recs, note this offset list begins with "0" for the first time step
			End If
		End If
		' Each parameter's table order selects a block of NumPipesInFile records, and ObjectIndex
		' counts within it from 1. For example order 3, 50 pipes and pipe 7 give base + 100 + 7.
		' If no table gives a positive order, Record stays at the step base with no object offset.
		If ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe Then
			If ParamIndex > 0 Then
				iTableRecord = PipeParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumPipesInFile) + ObjectIndex
				Else
					' A static parameter is addressed from StartingStaticRecord, which replaces
					' the step base, so its record does not depend on the time step.
					iTableRecord = PipeParamRecOrderStatic(ParamIndex) 'static parameter
					If iTableRecord > 0 Then
						Record = StartingStaticRecord - 1 + ((iTableRecord - 1) * NumPipesInFile) + ObjectIndex
					End If
				End If
			Else 'Param = 0
				' ParamIndex 0 resolves to the first record of the object type's block.
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeJct Then
			' Junction data follows all dynamic pipe records for the step, so the pipe block size
			' is skipped first.
			Record = Record + (NumPipesInFile * NumParamsPerPipe)
			If ParamIndex > 0 Then
				iTableRecord = JctParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumJctsInFile) + ObjectIndex
				Else
					iTableRecord = JctParamRecOrderStatic(ParamIndex) 'static parameter
					If iTableRecord > 0 Then
						' Static junction records sit after the whole static pipe block, which is
						' sized by NumParamsPerPipeStatic rather than the dynamic pipe count.
						Record = StartingStaticRecord - 1 + (NumPipesInFile * NumParamsPerPipeStatic) + ((iTableRecord - 1) * NumJctsInFile) + ObjectIndex
					End If
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypePump Then
			' Pumps follow the pipe and junction blocks. Each later branch repeats this running
			' sum with one more term.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct)
			If ParamIndex > 0 Then
				iTableRecord = PumpParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumPumpsInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeValve Then
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump)
			If ParamIndex > 0 Then
				iTableRecord = ValveParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumValvesInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeHex Then
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve)
			If ParamIndex > 0 Then
				iTableRecord = HexParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumHexsInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeTank Then
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex)
			If ParamIndex > 0 Then
				iTableRecord = TankParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumTanksInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypePipeHT Then
			' Pipe HT parameters are per pipe, so NumPipesInFile is the stride here rather than a
			' separate object count.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank)
			If ParamIndex > 0 Then
				iTableRecord = PipeHTParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumPipesInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeVariable Then
			' Goal-seek variables store one record each. The record is picked by ObjectIndex
			' through GSCVariableParamRecOrder, and ParamIndex only has to be positive.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT)
			If ParamIndex > 0 Then
				iTableRecord = GSCVariableParamRecOrder(ObjectIndex)
				If iTableRecord > 0 Then
					Record = Record + iTableRecord 'There is only one param per object for goal seek
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeGoal Then
			' The goal block follows the variable block, which is exactly NumGSCVariables records
			' long because each variable has one record.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + NumGSCVariables
			If ParamIndex > 0 Then
				iTableRecord = GSCGoalParamRecOrder(ObjectIndex)
				If iTableRecord > 0 Then
					Record = Record + iTableRecord 'There is only one param per object for goal seek
				End If
			Else
				Record = Record + 1 'Pipe
			End If
			'Update for new opt lines
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptPipe Then
			' The optimizer blocks come after both goal-seek blocks, each sized as its object
			' count times its parameter count.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals)
			If ParamIndex > 0 Then
				iTableRecord = OptPipeParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumOptPipesInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptPump Then
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals) + (NumOptPipesInFile * NumParamsPerOptPipe)
			If ParamIndex > 0 Then
				iTableRecord = OptPumpParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumOptPumpsInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptCV Then
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals) + (NumOptPipesInFile * NumParamsPerOptPipe) + (NumOptPumpsInFile * NumParamsPerOptPump)
			If ParamIndex > 0 Then
				iTableRecord = OptCVParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumOptCVsInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptGenJct Then
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals) + (NumOptPipesInFile * NumParamsPerOptPipe) + (NumOptPumpsInFile * NumParamsPerOptPump) + (NumOptCVsInFile * NumParamsPerOptCV)
			If ParamIndex > 0 Then
				iTableRecord = OptGenJctParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumOptGenJctsInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
			'Update for new Slurry lines
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeSlurry Then
			' Slurry parameters are per pipe, so this block also uses NumPipesInFile as its
			' stride.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals) + (NumOptPipesInFile * NumParamsPerOptPipe) + (NumOptPumpsInFile * NumParamsPerOptPump) + (NumOptCVsInFile * NumParamsPerOptCV) + (NumOptGenJctsInFile * NumParamsPerOptGenJct)
			If ParamIndex > 0 Then
				iTableRecord = SlurryParamRecOrder(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumPipesInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeFluidPipeInfo Then
			' Pipe fluid records are ordered by parameter, then pure fluid, then pipe.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals) + (NumOptPipesInFile * NumParamsPerOptPipe) + (NumOptPumpsInFile * NumParamsPerOptPump) + (NumOptCVsInFile * NumParamsPerOptCV) + (NumOptGenJctsInFile * NumParamsPerOptGenJct) + (NumPipesInFile * NumParamsPerSlurry)
			If ParamIndex > 0 Then
				fluidPipeParam = 0
				' ParamIndex here is an ID, not a position: the first matching slot in
				' FluidPipeParamID gives the one-based parameter position.
				For j As Integer = 1 To NumFluidPramsPerPipe
					If FluidPipeParamID(j) = ParamIndex Then
						fluidPipeParam = j
						Exit For
					End If
				Next
                ' If either the parameter position or the fluid index is 0, no offset is added and
                ' Record stays at the block base. Example: 2 fluids, 10 pipes, position 2, fluid 1
                ' and pipe 4 give base + 1*2*10 + 0 + 4 = base + 24.
                intFluid = GetFluidObjectFromIR(ObjectFluidID, 0)
                If fluidPipeParam > 0 And intFluid > 0 Then
                    Record = Record + ((fluidPipeParam - 1) * NumPureFluidsInFile * NumPipesInFile) + ((intFluid - 1) * NumPipesInFile) + ObjectIndex
                End If
            Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeFluidJctInfo Then
			' Junction fluid data follows the whole pipe fluid block of pipes times fluids times
			' parameters. It uses the same parameter, fluid and object order with NumJctsInFile as
			' the stride.
			Record = Record + (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) + (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + (NumGSCVariables) + (NumGSCGoals) + (NumOptPipesInFile * NumParamsPerOptPipe) + (NumOptPumpsInFile * NumParamsPerOptPump) + (NumOptCVsInFile * NumParamsPerOptCV) + (NumOptGenJctsInFile * NumParamsPerOptGenJct) + (NumPipesInFile * NumParamsPerSlurry) + (NumPipesInFile * NumPureFluidsInFile * NumFluidPramsPerPipe)
			If ParamIndex > 0 Then
				fluidJctParam = 0
				For j As Integer = 1 To NumFluidPramsPerJct
					If FluidJctParamID(j) = ParamIndex Then
						fluidJctParam = j
						Exit For
					End If
				Next
                intFluid = GetFluidObjectFromIR(ObjectFluidID, 0)
                If fluidJctParam > 0 And intFluid > 0 Then
                    Record = Record + ((fluidJctParam - 1) * NumPureFluidsInFile * NumJctsInFile) + ((intFluid - 1) * NumJctsInFile) + ObjectIndex
                End If
            Else
				Record = Record + 1 'Pipe
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypePipeCostReport Then
			' Cost report records have their own base, which replaces the step base, so they do
			' not change with the time step.
			Record = StartingCostReportRecord - 1
			If ParamIndex > 0 Then
				iTableRecord = PipeParamRecOrderCostReport(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumPipesInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1
			End If
		ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeJctCostReport Then
			Record = StartingCostReportRecord - 1 + (NumPipesInFile * NumParamsPerPipeCostReport)
			If ParamIndex > 0 Then
				iTableRecord = JctParamRecOrderCostReport(ParamIndex)
				If iTableRecord > 0 Then
					Record = Record + ((iTableRecord - 1) * NumJctsInFile) + ObjectIndex
				End If
			Else
				Record = Record + 1
			End If
        ElseIf ObjectType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeAddLossCostReport Then
            ' This block follows the pipe and junction cost report blocks, and looks up its order
            ' in the pipe cost report table with a pipe stride.
            Record = StartingCostReportRecord - 1 + (NumPipesInFile * NumParamsPerPipeCostReport) + (NumJctsInFile * NumParamsPerJctCostReport)
            If ParamIndex > 0 Then
                iTableRecord = PipeParamRecOrderCostReport(ParamIndex)
                If iTableRecord > 0 Then
                    Record = Record + ((iTableRecord - 1) * NumPipesInFile) + ObjectIndex
                End If
            Else
                Record = Record + 1
            End If
        End If
		' When ObjectType matches no branch, the step base computed above is returned unchanged.
		GetRecord = Record
	End Function
	''' <summary>
	''' Returns the largest or smallest summary value over every compute section of one pipe, or of
	''' all pipes when PipeTag is 0. nSec is written only when a section improves the running
	''' result, so it holds the winning section or keeps the caller's value.
	''' </summary>
	Friend Function GetMaxMinWHValueOverall(ByRef Param As GlobalDeclarations.transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSec As Long, ByRef MaxMin As GlobalDeclarations.MaxMinEnum, Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
		'Warning, this function does not gather data for PNode or Exit Node values anymore.  They are piped through the GetTransWHValue now
        Dim ThisVal As Single
        Dim OverallVal As Single
        Dim curSec As Long
        Dim FirstCurrentPipe As Integer
        Dim LastCurrentPipe As Integer
        Dim tempLong As Long
        Dim CurrentPipe As Integer
        Dim tempInt As Integer
        Dim pAmbient As Single
        Dim ConvertToGage As Boolean

        ' The running value starts at an extreme opposite to the search direction, so any accepted
        ' section replaces it.
        If MaxMin = GlobalDeclarations.MaxMinEnum.MaxFlag Then
            OverallVal = -1.0E+30F
        Else
            OverallVal = 1.0E+30F
        End If

        ' A PipeTag of 0 scans file pipes 1 to NumPipesInFile; any other tag is turned into its
        ' single file index.
        If PipeTag = 0 Then
            FirstCurrentPipe = 1
            LastCurrentPipe = NumPipesInFile
        Else
            tempInt = GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
            FirstCurrentPipe = tempInt
            LastCurrentPipe = tempInt
        End If

        ' When a non-absolute pressure unit is asked for, values are fetched in base units and
        ' converted per section, because the gauge result depends on the ambient pressure at each
        ' section's elevation.
        ConvertToGage = False
        If Not ReturnInBaseUnits Then
            If IsUnitsInFamily(GlobalDeclarations.ePrimaryUnitsFamily.Pressure, Units) Then
                If Not IsPressAbsolute(Units) Then
                    ConvertToGage = True
                End If
            End If
        End If

        With Me
            For CurrentPipe = FirstCurrentPipe To LastCurrentPipe
                tempLong = .PipeNumComputeSec(CurrentPipe)
                ' Sections run from 0 to PipeNumComputeSec inclusive, so a pipe with N compute
                ' sections yields N + 1 values.
                For curSec = 0 To tempLong
                    If ConvertToGage Then
                        If PipeTag > 0 Then
                            ' A given tag is passed straight through. In the all-pipes case the
                            ' tag comes from PipeIndexTable for the current file index.
                            ThisVal = .GetMaxMinTransWHSummaryValue(Param, PipeTag, curSec, MaxMin, "None", True)
                        Else
                            ThisVal = .GetMaxMinTransWHSummaryValue(Param, .PipeIndexTable.Item(CurrentPipe), curSec, MaxMin, "None", True)
                        End If
                        ' Only values above the flag threshold are converted, so flag values are
                        ' not treated as pressures.
                        If ThisVal > GetSpecialOutputFlags(0, True) Then
                            pAmbient = .GetPAmbientTransValue(.GetPipeZSecElev(CurrentPipe, curSec))
                            ThisVal = ConvertPressure(ThisVal, UnitFamily(GlobalDeclarations.ePrimaryUnitsFamily.Pressure).BaseUnit, Units, pAmbient)
                        End If
                    Else
                        If PipeTag > 0 Then
                            ThisVal = .GetMaxMinTransWHSummaryValue(Param, PipeTag, curSec, MaxMin, Units, ReturnInBaseUnits)
                        Else
                            ThisVal = .GetMaxMinTransWHSummaryValue(Param, .PipeIndexTable.Item(CurrentPipe), curSec, MaxMin, Units, ReturnInBaseUnits)
                        End If
                    End If
                    ' Infinite or NaN values and values at or below the flag threshold are ignored
                    ' and never change the result or nSec.
                    If Not (Single.IsInfinity(ThisVal) Or Single.IsNaN(ThisVal)) Then
                        If ThisVal > GetSpecialOutputFlags(0, True) Then
                            ' Comparisons are strict, so on a tie the earlier pipe or section
                            ' keeps its place in nSec.
                            If MaxMin = GlobalDeclarations.MaxMinEnum.MaxFlag And ThisVal > OverallVal Then
                                OverallVal = ThisVal
                                nSec = curSec
                            ElseIf MaxMin = GlobalDeclarations.MaxMinEnum.MinFlag And ThisVal < OverallVal Then
                                OverallVal = ThisVal
                                nSec = curSec
                            End If
                        End If
                    End If
                Next
            Next
        End With
        ' A result below flag 0 or above its negation is replaced by the flag 3 value, so callers
        ' get that flag instead of a value outside the band.
        If OverallVal < GetSpecialOutputFlags(0, True) OrElse OverallVal > -GetSpecialOutputFlags(0, True) Then
            GetMaxMinWHValueOverall = GetSpecialOutputFlags(3, False)
        Else
            GetMaxMinWHValueOverall = OverallVal
        End If
    End Function
    ''' <summary>
    ''' Returns an array with the lowest accepted value at index 0 and the highest at index 1, taken
    ''' over the summary values chosen by MaxMin for the given tags. Index 2 is never set and stays
    ''' 0.
    ''' </summary>
    Friend Function GetHiLowWHValueOverall(ByRef Param As GlobalDeclarations.transFilePipeEnum, ByRef PipeTags() As Integer, ByRef MaxMin As GlobalDeclarations.MaxMinEnum, _
                                    Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single()
        Dim outHiLowVals(2) As Single
        ' These sentinels are not checked at the end, so pipes with no accepted section leave them
        ' at plus and minus 1.0E+30.
        outHiLowVals(0) = 1.0E+30F
        outHiLowVals(1) = -1.0E+30F
        Dim ThisVal As Single
        Dim curSec As Long
        Dim pAmbient As Single
        Dim ConvertToGage As Boolean
        Dim filePipeIndex As Dictionary(Of Integer, Integer)
        ConvertToGage = False
        If Not ReturnInBaseUnits Then
            If IsUnitsInFamily(GlobalDeclarations.ePrimaryUnitsFamily.Pressure, Units) Then
                If Not IsPressAbsolute(Units) Then
                    ConvertToGage = True
                End If
            End If
        End If
        filePipeIndex = GetFilePipeIndexes(PipeTags)
        ' No resolvable tags gives 0 for both low and high, not the sentinels.
        If filePipeIndex.Count = 0 Then
            outHiLowVals(0) = 0
            outHiLowVals(1) = 0
            Return outHiLowVals
        End If
        ' One pass per distinct tag, following the dictionary's value order.
        For Each filePipe In filePipeIndex.Values
            'get tag for this file pipe index
            Dim tempTag As Integer = GetPipeInputValue(filePipe, PipeInputDataEnum.pipeinputTag, 0)
            Dim tempNumSecs As Long = PipeNumComputeSec(filePipe)
            For curSec = 0 To tempNumSecs
                If ConvertToGage Then
                    ' The gauge path mirrors GetMaxMinWHValueOverall: base units first, then
                    ' conversion with the ambient pressure at this section's elevation.
                    ThisVal = GetMaxMinTransWHSummaryValue(Param, tempTag, curSec, MaxMin, "None", True)
                    If ThisVal > GetSpecialOutputFlags(0, True) Then
                        pAmbient = GetPAmbientTransValue(GetPipeZSecElev(filePipe, curSec))
                        ThisVal = ConvertPressure(ThisVal, UnitFamily(GlobalDeclarations.ePrimaryUnitsFamily.Pressure).BaseUnit, Units, pAmbient)
                    End If
                Else
                    ThisVal = GetMaxMinTransWHSummaryValue(Param, tempTag, curSec, MaxMin, Units, ReturnInBaseUnits)
                End If
                ' The same filter as the single-pipe scan applies: infinities, NaN and values at
                ' or below the flag threshold are skipped.
                If Not (Single.IsInfinity(ThisVal) Or Single.IsNaN(ThisVal)) Then
                    If ThisVal > GetSpecialOutputFlags(0, True) Then
                        ' Low and high are tested separately, so one value can set both, as
                        ' happens when only one section qualifies.
                        If ThisVal < outHiLowVals(0) Then outHiLowVals(0) = ThisVal
                        If ThisVal > outHiLowVals(1) Then outHiLowVals(1) = ThisVal
                    End If
                End If
            Next
        Next
        Return outHiLowVals
    End Function
    ''' <summary>
    ''' Maps each pipe tag to the file pipe index from GetObjIndexFromTag, keyed by tag so each tag
    ''' is resolved once.
    ''' </summary>
    Public Function GetFilePipeIndexes(PipeTags() As Integer) As Dictionary(Of Integer, Integer)
        Dim outDict As New Dictionary(Of Integer, Integer)
        ' Any exception ends the loop, and the entries added so far are returned instead of the
        ' error.
        Try
            For Each tag In PipeTags
                ' A duplicate tag is skipped; a Nothing array returns an empty dictionary.
                If Not outDict.ContainsKey(tag) Then
                    ' The index is stored exactly as GetObjIndexFromTag returns it, with no check
                    ' that it is positive.
                    outDict.Add(tag, GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, tag, 0))
                End If
            Next
            Return outDict
        Catch
        End Try
        Return outDict
    End Function

End Class
