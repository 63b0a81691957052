' Writes the descriptive sections of a record-based transient output file and computes where each
' later section starts: parameter order tables, object tag numbers, the per-pipe and per-junction
' waterhammer step layout, and static per-object values. Every value is converted to Single. It is
' written either with FilePut to a binary file or with PrintLine to a text file, depending on
' ASCIIFile, so in binary mode each value takes one 4-byte record. WriteOutputParamOrder,
' SetupAndWriteObjectTagsAndIDs, SetupAndWriteTransWHDesc and WriteStaticArea each finish by
' storing Starting...Record values that later methods add to. StartingSumTagRecord leads to
' StartingPipeInputRecord, and StartingStaticRecord leads to the transient, summary, alert,
' force-set and cost-report starts. Duplicate slots and count mismatches are passed to WriteLog,
' and writing continues.
Option Strict Off
Option Explicit On

Partial Friend Class TransientOutputFile

	''' <summary>
	''' For each object kind, writes the parameter numbers in output-slot order. Each *ParamRecOrder
	''' array maps a parameter number to its slot, with 0 meaning not output. The loop inverts it,
	''' so TempArray(slot) holds the parameter number. Example: PipeParamRecOrder(12)=1 and
	''' PipeParamRecOrder(3)=2 make the first two pipe records 12 and 3. A slot that no parameter
	''' claims is written as 0.
	''' </summary>
	Private Sub WriteOutputParamOrder()
		
		Dim i As Integer
		
		' In EXE_Mode a runtime error, such as a slot index beyond the array bound, skips the
		' failing statement and execution continues.
		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim TempArray(196) As Integer
		For i = 1 To 196
			If PipeParamRecOrder(i) > 0 Then
				' A non-zero entry means an earlier parameter already claimed this slot. WriteLog
				' is called and the later parameter overwrites it.
				If TempArray(PipeParamRecOrder(i)) Then
					 WriteLog()
				End If
				TempArray(PipeParamRecOrder(i)) = i
			End If
		Next i
		
		' Only slots 1 to NumParamsPerPipe are written, so slot numbers are expected to fall in
		' that range.
		For i = 1 To NumParamsPerPipe
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(TempArray(i)))
			Else
				PrintLine(OutFileNum, CSng(TempArray(i)))
			End If
		Next i
		
		' Static pipe parameters have their own table; WriteStaticArea writes one value per pipe
		' for each of them.
		Dim TempArray_2(196) As Integer
		For i = 1 To 196
			If PipeParamRecOrderStatic(i) > 0 Then
				If TempArray_2(PipeParamRecOrderStatic(i)) Then
					 WriteLog()
				End If
				TempArray_2(PipeParamRecOrderStatic(i)) = i
			End If
		Next i
		
		For i = 1 To NumParamsPerPipeStatic
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(TempArray_2(i)))
			Else
				PrintLine(OutFileNum, CSng(TempArray_2(i)))
			End If
		Next i


        ' Junction tables cover 69 parameter numbers, inverted the same way.
        Dim TempArray_3(69) As Integer
		For i = 1 To 69
			If JctParamRecOrder(i) > 0 Then
				If TempArray_3(JctParamRecOrder(i)) Then
					 WriteLog()
				End If
				TempArray_3(JctParamRecOrder(i)) = i
			End If
		Next i
		
		For i = 1 To NumParamsPerJct
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(TempArray_3(i)))
			Else
				PrintLine(OutFileNum, CSng(TempArray_3(i)))
			End If
		Next i
		
		
		Dim TempArray_31(69) As Integer
		For i = 1 To 69
			If JctParamRecOrderStatic(i) > 0 Then
				If TempArray_31(JctParamRecOrderStatic(i)) Then
					 WriteLog()
				End If
				TempArray_31(JctParamRecOrderStatic(i)) = i
			End If
		Next i
		
		For i = 1 To NumParamsPerJctStatic
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(TempArray_31(i)))
			Else
				PrintLine(OutFileNum, CSng(TempArray_31(i)))
			End If
		Next i
		
		Dim TempArray_4(55) As Integer
		For i = 1 To 55
			If PumpParamRecOrder(i) > 0 Then
				If TempArray_4(PumpParamRecOrder(i)) Then
					WriteLog()
				End If
				TempArray_4(PumpParamRecOrder(i)) = i
			End If
		Next i
		
		For i = 1 To NumParamsPerPump
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(TempArray_4(i)))
			Else
				PrintLine(OutFileNum, CSng(TempArray_4(i)))
			End If
		Next i

        Dim tempArray5(26) As Integer
        For i = 1 To 26

            If ValveParamRecOrder(i) > 0 Then
                If tempArray5(ValveParamRecOrder(i)) Then
                    WriteLog()
                End If
                tempArray5(ValveParamRecOrder(i)) = i
            End If
        Next

        For i = 1 To NumParamsPerValve
            If Not ASCIIFile Then
                FilePut(OutFileNum, CSng(tempArray5(i)))
            Else
                PrintLine(OutFileNum, CSng(tempArray5(i)))
            End If
        Next


        Dim TempArray_5(16) As Integer
		For i = 1 To 16
			If TankParamRecOrder(i) > 0 Then
				If TempArray_5(TankParamRecOrder(i)) Then
					 WriteLog()
				End If
				TempArray_5(TankParamRecOrder(i)) = i
			End If
		Next i
		
		For i = 1 To NumParamsPerTank
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(TempArray_5(i)))
			Else
				PrintLine(OutFileNum, CSng(TempArray_5(i)))
			End If
		Next i

        ' Optimization pipe order is written only when automated sizing is used in any form.
        If GlobalDeclarations.IsAutomatedSizingUsedAny() Then
		
			Dim temp_Array_22(19) As Integer
			For i = 1 To 19
				If OptPipeParamRecOrder(i) > 0 Then
					If temp_Array_22(OptPipeParamRecOrder(i)) Then
						 WriteLog()
					End If
					temp_Array_22(OptPipeParamRecOrder(i)) = i
				End If
			Next i
			
			For i = 1 To NumParamsPerOptPipe
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(temp_Array_22(i)))
				Else
					PrintLine(OutFileNum, CSng(temp_Array_22(i)))
				End If
			Next i
		End If
		
		' Slurry parameter order is written only in settling slurry mode.
		If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
			Dim temp_Array_23(88) As Integer
			For i = 1 To 88
				If SlurryParamRecOrder(i) > 0 Then
					If temp_Array_23(SlurryParamRecOrder(i)) Then
						 WriteLog()
					End If
					temp_Array_23(SlurryParamRecOrder(i)) = i
				End If
			Next i
			
			For i = 1 To NumParamsPerSlurry
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(temp_Array_23(i)))
				Else
					PrintLine(OutFileNum, CSng(temp_Array_23(i)))
				End If
			Next i
		End If


        Dim j As Integer
        ' With zero pure fluids this whole block is skipped, including the fluid pipe and junction
        ' parameter lists.
        If NumPureFluidsInFile > 0 Then
            ' Source 2 writes one value per fluid. Source 6 splits each ID into three strings, and
            ' CSng parses each one, giving three records per fluid. Any other source writes no IDs
            ' but still writes the two parameter lists below.
            If FileFluidSource = 2 Then
                For j = 1 To NumPureFluidsInFile
                    If Not ASCIIFile Then
                        FilePut(OutFileNum, CSng(PureFluidID(j)))
                    Else
                        PrintLine(OutFileNum, CSng(PureFluidID(j)))
                    End If
                Next j
            ElseIf FileFluidSource = 6 Then
                For j = 1 To NumPureFluidsInFile
                    Dim strTemp_A As String
                    Dim strTemp_B As String
                    Dim strTemp_C As String
                    SplitFluidIRToStrings(PureFluidID(j), strTemp_A, strTemp_B, strTemp_C)
                    If Not ASCIIFile Then
                        FilePut(OutFileNum, CSng(strTemp_A))
                        FilePut(OutFileNum, CSng(strTemp_B))
                        FilePut(OutFileNum, CSng(strTemp_C))
                    Else
                        PrintLine(OutFileNum, CSng(strTemp_A))
                        PrintLine(OutFileNum, CSng(strTemp_B))
                        PrintLine(OutFileNum, CSng(strTemp_C))
                    End If
                Next j
            End If

			For j = 1 To NumFluidPramsPerPipe
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(FluidPipeParamID(j)))
				Else
					PrintLine(OutFileNum, CSng(FluidPipeParamID(j)))
				End If
			Next j
			
			For j = 1 To NumFluidPramsPerJct
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(FluidJctParamID(j)))
				Else
					PrintLine(OutFileNum, CSng(FluidJctParamID(j)))
				End If
			Next j
		End If
		
		' Adds the record counts of the general header and every parameter-order list, counting
		' NumPureFluidsInFile × PureFluidIDSplitCount records for fluids. The trailing 1 moves
		' past the last counted record. Example: 10 header lines and 40 listed entries give 51.
		' SetupAndWriteObjectTagsAndIDs builds StartingPipeInputRecord on this value.
		StartingSumTagRecord = NumGeneralHeaderLines + NumParamsPerPipe + NumParamsPerPipeStatic + NumParamsPerJct + NumParamsPerJctStatic + NumParamsPerPump + NumParamsPerValve + NumParamsPerHex + NumParamsPerTank + NumParamsPerOptPipe + NumParamsPerOptPump + NumParamsPerOptCV + NumParamsPerOptGenJct + NumParamsPerSlurry + NumPureFluidsInFile * PureFluidIDSplitCount + NumFluidPramsPerPipe + NumFluidPramsPerJct + NumParamsPerPipeCostReport + NumParamsPerJctCostReport + 1
		
	End Sub
	
	''' <summary>
	''' Writes static values one parameter at a time, in ascending parameter number. For each static
	''' pipe parameter, GetPipeOutputVars fills tempVal for all pipes and one record per pipe is
	''' written; junctions follow the same way. Start records are then derived from
	''' StartingStaticRecord and from PipeNumComputeSec and NumWHSummaryRecPerPipe.
	''' SetupAndWriteTransWHDesc sets all three, so it must run first.
	''' </summary>
	Private Sub WriteStaticArea()

		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim tempTotRecord As Integer
		Dim tempNumParams, ParamNum As Integer
		Dim PipeParam As OutputParameter
		Dim JctParam As OutputParameter
		Dim i As Integer
		Dim pipeID As Integer
		' Indexed by pipe number from 1 to NumPipesInFile; resized below for junctions.
		Dim tempVal(NumPipesInFile) As Double
		Dim DummyCalcsPerformed As Boolean
		Dim DummyStr As String
		Dim DummyCalcs As Integer
		Dim DummyReynoldsCalcsPerformed As Boolean

		tempTotRecord = 0
		tempNumParams = 0
		For ParamNum = 1 To 196
			PipeParam = PipeOutputParams(ParamNum)
			If PipeParamRecOrderStatic(ParamNum) > 0 Then
				tempNumParams = tempNumParams + 1
				tempTotRecord = tempTotRecord + NumPipesInFile
				
				' These out-arguments are required by GetPipeOutputVars. They are reset before
				' every call, and their results are not used here.
				DummyStr = ""
				DummyCalcs = 0
				DummyCalcsPerformed = False
				DummyReynoldsCalcsPerformed = False
				
				GetPipeOutputVars(tempVal, ParamNum, DummyStr, DummyCalcs, DummyCalcsPerformed, DummyReynoldsCalcsPerformed, -1, False)
				
				For pipeID = 1 To NumPipesInFile
					If Not ASCIIFile Then
						FilePut(OutFileNum, CSng(tempVal(pipeID)))
					Else
						PrintLine(OutFileNum, CSng(tempVal(pipeID)))
					End If
				Next pipeID
			End If
			PipeParam = Nothing
		Next 
		' The number of parameters flagged static must equal NumParamsPerPipeStatic, which the
		' header count and StartingTransRecord rely on. A mismatch is only logged.
		If tempNumParams <> NumParamsPerPipeStatic Then
			 WriteLog()
		End If


        ' ReDim without Preserve discards the pipe values and sizes the buffer for junction
        ' numbers 1 to NumJctsInFile.
        ReDim tempVal(NumJctsInFile)

        tempTotRecord = 0
        tempNumParams = 0
        For ParamNum = 1 To 69
            JctParam = JctOutputParams(ParamNum)
            If JctParamRecOrderStatic(ParamNum) > 0 Then
                tempNumParams = tempNumParams + 1
                tempTotRecord = tempTotRecord + NumJctsInFile

                DummyStr = ""
                DummyCalcs = 0
                DummyReynoldsCalcsPerformed = False

                GetJctOutputVars(tempVal, ParamNum, DummyStr, DummyCalcs, DummyReynoldsCalcsPerformed, -1, False, 3, True)

                For i = 1 To NumJctsInFile
                    If Not ASCIIFile Then
                        FilePut(OutFileNum, CSng(tempVal(i)))
                    Else
                        PrintLine(OutFileNum, CSng(tempVal(i)))
                    End If
                Next
            End If
            JctParam = Nothing
        Next
        If tempNumParams <> NumParamsPerJctStatic Then
            WriteLog()
        End If

		' The static area holds pipes × static pipe parameters plus junctions × static junction
		' parameters. Example: 10 pipes with 3 static parameters and 5 junctions with 2 give
		' StartingStaticRecord + 40.
		StartingTransRecord = StartingStaticRecord + NumPipesInFile * (NumParamsPerPipeStatic) + NumJctsInFile * NumParamsPerJctStatic

        ' Impulse or XStream files with XTSFlag 3 use the waterhammer layout, in this order: one
        ' calculation step, the transient waterhammer steps, per-pipe summaries, design alerts,
        ' force-set max/min values, then the cost report.
        If (OrigFileAppNum = appNumbers.appNumberImpulse Or OrigFileAppNum = appNumbers.appNumberXStream) And XTSFlag = 3 Then
            StartingTransWHRecord = StartingTransRecord + NumPointsPerCalculationStep
            ' Int(NumTimeSteps / Frequency) + 1 steps are stored. Example: 100 time steps at
            ' frequency 10 reserve 11 steps of NumPointsPerTransWHStep records each.
            StartingWHSummaryRecord = StartingTransWHRecord + (Int((NumTimeSteps) / Frequency) + 1) * NumPointsPerTransWHStep
            Dim temp_SummaryRecord As Integer = 0
            For i = 1 To NumPipesInFile
                ' Each pipe stores summary values at its compute sections plus one more point.
                ' Example: 10 sections with 16 values per point give 176 records.
                temp_SummaryRecord = temp_SummaryRecord + ((PipeNumComputeSec(i) + 1) * NumWHSummaryRecPerPipe)
            Next i
            StartingDesignAlertRecord = StartingWHSummaryRecord + temp_SummaryRecord
            StartingForceSetMaxMinRecord = StartingDesignAlertRecord + TotalNumDARecords
            StartingCostReportRecord = StartingForceSetMaxMinRecord + NumForceSets * NumParmsPerForceSet
        Else
            ' With no time steps, only one calculation step of records is reserved.
            If NumTimeSteps > 0 Then
                StartingCostReportRecord = StartingTransRecord + (Int((NumTimeSteps) / Frequency) + 1) * NumPointsPerCalculationStep
            Else
                StartingCostReportRecord = StartingTransRecord + NumPointsPerCalculationStep
            End If
            ' Without the waterhammer layout there is no design-alert or force-set data, so both
            ' sections start at the cost report with zero length.
            StartingDesignAlertRecord = StartingCostReportRecord
            StartingForceSetMaxMinRecord = StartingCostReportRecord
        End If

	End Sub
	
	''' <summary>
	''' Sets which quantities each pipe output section holds and writes the pipe and junction layout
	''' values. It stores each object's 0-based offset within one step of NumPointsPerTransWHStep
	''' records in PipeStartRec and JctStartRec, and the force data's offset in ForcePartOffset. It
	''' also sizes the per-pipe summary that WriteStaticArea uses and sets StartingStaticRecord.
	''' </summary>
	Private Sub SetupAndWriteTransWHDesc()
		
		Dim JctNum, PipeNum As Integer
		Dim tempNumParams, tempNumSections, SectionNum As Integer
		Dim TempRec_Renamed As Long
		Dim RadialTempRecOffset As Integer
		Dim TotalNumWHSumRecPerBeat As Long
		
		NumPointsPerTransWHStep = 0
		TempRec_Renamed = 0
		ReDim PipeStartRec(NumPipesInFile)
		ReDim JctStartRec(NumJctsInFile)
		ReDim PipeWHSumStartRec(NumPipesInFile)
		ReDim PipeNumComputeSec(NumPipesInFile)
		ReDim PipeTransWHOutType(NumPipesInFile)
		ReDim PipeNumOutputSections(NumPipesInFile)
		ReDim PipeSecNums(NumPipesInFile, 5)
		ReDim PipeNumRadialTemps(NumPipesInFile)
		ReDim JctNumTransWHParams(NumJctsInFile)
		' The number of values written per pipe in the first loop below; it enters the
		' StartingStaticRecord sum.
		tempNumParams = 3
		' tempNumSections here counts values per output section: 2 without a cavitation model, 5
		' with one, plus 3 when SSLFlag is 2. The Write* flags set here also decide
		' NumWHSummaryRecPerPipe below.
		If CavitationModelUsed = CavitationModelUsedEnum.cavNone Then
			WritePressure = True
			WriteFlowUp = True
			WriteFlowDown = False
			WriteVaporVolume = False
			tempNumSections = 2
			WriteReynoldNumUp = True
			WriteReynoldNumDown = False
		Else
			WritePressure = True
			WriteFlowUp = True
			WriteFlowDown = True
			WriteVaporVolume = True
			tempNumSections = 5
			WriteReynoldNumUp = True
			WriteReynoldNumDown = True
		End If
		If SSLFlag = 2 Then
            tempNumSections = tempNumSections + 3
        End If

		For PipeNum = 1 To MaxPipeIndex
			' SetupTransOutSections must run before NSections and NumTransientOutputSections are
			' read from the pipe.
			PipeObj(PipeNum).SetupTransOutSections()
			PipeNumComputeSec(PipeNum) = PipeObj(PipeNum).NSections
			PipeTransWHOutType(PipeNum) = PipeObj(PipeNum).TransientOutputType
			' Radial temperatures per section: none in mode 0, two in mode 1, and in mode 2 one
			' fewer than the pipe's radial thermal nodes. Any other mode leaves the ReDim default
			' of 0.
			Select Case FilePipeRadialTempMode
				Case 0
					PipeNumRadialTemps(PipeNum) = 0
				Case 1
					PipeNumRadialTemps(PipeNum) = 2
				Case 2
					PipeNumRadialTemps(PipeNum) = PipeObj(PipeNum).Thermal_NumberRadialThermalNodes - 1
			End Select
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(PipeNumComputeSec(PipeNum)))
				FilePut(OutFileNum, CSng(PipeTransWHOutType(PipeNum)))
				FilePut(OutFileNum, CSng(PipeNumRadialTemps(PipeNum)))
			Else
				PrintLine(OutFileNum, CSng(PipeNumComputeSec(PipeNum)))
				PrintLine(OutFileNum, CSng(PipeTransWHOutType(PipeNum)))
				PrintLine(OutFileNum, CSng(PipeNumRadialTemps(PipeNum)))
			End If
		Next PipeNum
		
		For PipeNum = 1 To MaxPipeIndex
			PipeNumOutputSections(PipeNum) = PipeObj(PipeNum).NumTransientOutputSections
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(PipeNumOutputSections(PipeNum)))
			Else
				PrintLine(OutFileNum, CSng(PipeNumOutputSections(PipeNum)))
			End If
			
			' The offset is taken before this pipe's own size is added, so the first pipe starts
			' at 0.
			PipeStartRec(PipeNum) = TempRec_Renamed
			' Each output section holds its per-section values plus its radial temperatures.
			' Example: 3 sections with 2 values and 2 temperatures each give 3×2 + 3×2 = 12
			' records, or 13 when partially-full output is supported.
			RadialTempRecOffset = (PipeObj(PipeNum).NumTransientOutputSections * tempNumSections) + (PipeObj(PipeNum).NumTransientOutputSections * PipeNumRadialTemps(PipeNum))
            If PipeOutputSupportsPartiallyFull Then
                RadialTempRecOffset += 1
            End If
            TempRec_Renamed = TempRec_Renamed + RadialTempRecOffset
            NumPointsPerTransWHStep = NumPointsPerTransWHStep + RadialTempRecOffset
		Next PipeNum

        ' Five user section numbers are written for every pipe, matching the 5 in the
        ' StartingStaticRecord sum.
        For PipeNum = 1 To MaxPipeIndex
            For SectionNum = 1 To 5
                PipeSecNums(PipeNum, SectionNum) = PipeObj(PipeNum).TransientOutputSectionsUser(SectionNum)
                If Not ASCIIFile Then
                    FilePut(OutFileNum, CSng(PipeSecNums(PipeNum, SectionNum)))
                Else
                    PrintLine(OutFileNum, CSng(PipeSecNums(PipeNum, SectionNum)))
                End If
            Next SectionNum
        Next PipeNum
		
		For JctNum = 1 To MaxJctIndex
			' A junction with transient output gets at least one record per step, even when its
			' type reports zero. A junction without transient output gets none. Junction offsets
			' continue after all pipe data.
			If JctObj(JctNum).TransientOutput Then
				tempNumSections = JctObj(JctNum).SpecificJunctionType.NumTransientOutput
				If tempNumSections = 0 Then
					tempNumSections = 1
				End If
			Else
				tempNumSections = 0
			End If
			JctNumTransWHParams(JctNum) = tempNumSections
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(tempNumSections))
			Else
				PrintLine(OutFileNum, CSng(tempNumSections))
			End If
			
			JctStartRec(JctNum) = TempRec_Renamed
			TempRec_Renamed = TempRec_Renamed + tempNumSections
			NumPointsPerTransWHStep = NumPointsPerTransWHStep + tempNumSections
		Next JctNum
		
		' Force data follows all pipe and junction data, with three records per force set.
		ForcePartOffset = NumPointsPerTransWHStep
		NumPointsPerTransWHStep = NumPointsPerTransWHStep + NumForceSets * 3
		
		' Summary values per point: 8 for pressure, 4 for each flow direction and each Reynolds
		' number direction, 2 for vapor volume, and 8 more when SSLFlag is 2. Without cavitation
		' that is 8+4+4 = 16; with cavitation it is 26.
		NumWHSummaryRecPerPipe = 0
		If WritePressure = True Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 8
        End If
        If WriteFlowUp = True Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
        End If
        If WriteFlowDown = True Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
        End If
        If WriteVaporVolume = True Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 2
        End If
        If WriteReynoldNumUp = True Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
        End If
        If WriteReynoldNumDown = True Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
        End If
        If SSLFlag = 2 Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 8
        End If
		
		TotalNumWHSumRecPerBeat = 0
		' PipeWHSumStartRec is each pipe's 0-based offset within one summary block. Each pipe
		' takes (compute sections + 1) × NumWHSummaryRecPerPipe records.
		For PipeNum = 1 To MaxPipeIndex
			PipeWHSumStartRec(PipeNum) = TotalNumWHSumRecPerBeat
			TotalNumWHSumRecPerBeat = TotalNumWHSumRecPerBeat + (PipeNumComputeSec(PipeNum) + 1) * NumWHSummaryRecPerPipe
		Next PipeNum
		
		' Each pipe has 9 records: three layout values, one section count and five section
		' numbers. Each junction has one. The loops above run to MaxPipeIndex and MaxJctIndex, so
		' this total equals what was written when those match NumPipesInFile and NumJctsInFile.
		StartingStaticRecord = StartingTransWHDescRecord + NumPipesInFile * (tempNumParams + 1 + 5) + NumJctsInFile
		
	End Sub
	Private Sub SetupAndWriteXStreamDesc()


    End Sub
	
	''' <summary>
	''' Writes tag numbers in index order and builds tables from tag number to position. Pipes and
	''' junctions come first; pumps, valves, heat exchangers and tanks are then picked from the
	''' junctions by type, and optimization pipes follow when automated sizing is used. Each
	''' *ObjIndex array maps a kind's 1-based ordinal back to its junction or pipe index.
	''' </summary>
	Private Sub SetupAndWriteObjectTagsAndIDs()
		
		Dim PipeNum, PumpNum, JctNum, ValveNum, TankNum, HexNum, OptPipeNum As Integer
		
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		'******** Pipe Numbers**********
		PipeTagTable = New Dictionary(Of Integer, Integer)()
		For PipeNum = 1 To MaxPipeIndex
			' Dictionary.Add throws on a repeated tag. In EXE_Mode that statement is skipped, so
			' the pipe is missing from the table but its tag is still written.
			PipeTagTable.Add(PipeObj(PipeNum).Number, PipeNum)
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(PipeObj(PipeNum).Number))
			Else
				PrintLine(OutFileNum, CSng(PipeObj(PipeNum).Number))
			End If
		Next PipeNum
		
		'******** Joint Numbers**********
		JctTagTable = New Dictionary(Of Integer, Integer)()
		For JctNum = 1 To MaxJctIndex
			JctTagTable.Add(JctObj(JctNum).Number, JctNum)
			If Not ASCIIFile Then
				FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
			Else
				PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
			End If
		Next 
		
		'******** Pump Numbers**********
		PumpTagTable = New Dictionary(Of Integer, Integer)()
		ReDim PumpObjIndex(NumPumpsInFile)
		PumpNum = 0
		For JctNum = 1 To MaxJctIndex
			If JctObj(JctNum).JctType = JunctionType.PumpDischargeHead Then
				PumpNum = PumpNum + 1
				' Pumps are numbered in junction index order, and PumpObjIndex(n) gives the
				' junction index of the n-th pump.
				PumpTagTable.Add(JctObj(JctNum).Number, PumpNum)
				PumpObjIndex(PumpNum) = JctNum
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
				Else
					PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
				End If
			End If
		Next JctNum
		If PumpTagTable.Count <> NumPumpsInFile Then
			WriteLog()
		End If
		
		'********* Valve Numbers**********
		ValveTagTable = New Dictionary(Of Integer, Integer)()
		ReDim ValveObjIndex(NumValvesInFile)
		ValveNum = 0
		For JctNum = 1 To MaxJctIndex
			Select Case JctObj(JctNum).JctType
				Case JunctionType.ONEDVALVE
					ValveNum = ValveNum + 1
					ValveTagTable.Add(JctObj(JctNum).Number, ValveNum)
					ValveObjIndex(ValveNum) = JctNum
					If Not ASCIIFile Then
						FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
					Else
						PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
					End If
                   Case NUM_PIPE_TRANSOUT_MAXMIN_XSTREAM
                        ValveNum = ValveNum + 1
                        ValveTagTable.Add(JctObj(JctNum).Number, ValveNum)
                        ValveObjIndex(ValveNum) = JctNum
                        If Not ASCIIFile Then
                            FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
                        Else
                            PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
                        End If
                Case JunctionType.TJUNCTION, JunctionType.TJUNCTION_STEAM, JunctionType.HoldingTankTJct
					ValveNum = ValveNum + 1
					ValveTagTable.Add(JctObj(JctNum).Number, ValveNum)
					ValveObjIndex(ValveNum) = JctNum
					If Not ASCIIFile Then
						FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
					Else
						PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
					End If
			End Select
			' This type is checked outside the Select and stored under the negated tag with a
			' negated junction index, which keeps its key apart from positive tags. The written
			' tag stays positive.
			If JctObj(JctNum).JctType = JunctionType.HRMBDCVLV_POS Then
				ValveNum = ValveNum + 1
				ValveTagTable.Add(-JctObj(JctNum).Number, ValveNum)
				ValveObjIndex(ValveNum) = -JctNum
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
				Else
					PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
				End If
			End If
		Next JctNum
		If ValveNum <> NumValvesInFile Then
			WriteLog()
		End If
		
		'********* Hex Numbers**********
		HexTagTable = New Dictionary(Of Integer, Integer)()
		ReDim HexObjIndex(NumHexsInFile)
		HexNum = 0
		For JctNum = 1 To MaxJctIndex
			If JctObj(JctNum).JctType = JunctionType.HXJCT_MULTIPLEPIPEHT Then
				HexNum = HexNum + 1
				HexTagTable.Add(JctObj(JctNum).Number, HexNum)
				HexObjIndex(HexNum) = JctNum
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
				Else
					PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
				End If
			End If
		Next JctNum
		If HexNum <> NumHexsInFile Then
			WriteLog()
		End If
		
		'********* Tank Numbers**********
		TankTagTable = New Dictionary(Of Integer, Integer)()
		ReDim TankObjIndex(NumTanksInFile)
		TankNum = 0
		For JctNum = 1 To MaxJctIndex
			If JctObj(JctNum).JctType = JunctionType.TANKTJCT Then
				TankNum = TankNum + 1
				TankTagTable.Add(JctObj(JctNum).Number, TankNum)
				TankObjIndex(TankNum) = JctNum
				If Not ASCIIFile Then
					FilePut(OutFileNum, CSng(JctObj(JctNum).Number))
				Else
					PrintLine(OutFileNum, CSng(JctObj(JctNum).Number))
				End If
			End If
		Next JctNum
		If TankNum <> NumTanksInFile Then
			WriteLog()
		End If
		
		' The GSC arrays are emptied here, yet NumGSCVariables and NumGSCGoals still enter the
		' StartingPipeInputRecord sum.
		ReDim GSCVariableTags(0)
		ReDim GSCVariableParamRecOrder(0)
		ReDim GSCGoalTags(0)
		ReDim GSCGoalParamRecOrder(0)
		
        If IsAutomatedSizingUsedAny() Then
			
			'******* Pipe Numbers**********
			OptPipeTagTable = New Hashtable()
			ReDim OptPipeObjIndex(NumOptPipesInFile)
			OptPipeNum = 0
			For PipeNum = 1 To MaxPipeIndex
				If PipeObj(PipeNum).IsPipeDiscreteOrDependent Then
					OptPipeNum = OptPipeNum + 1
					OptPipeTagTable.Add(PipeObj(PipeNum).Number, PipeNum)
					OptPipeObjIndex(OptPipeNum) = PipeNum
					If Not ASCIIFile Then
						FilePut(OutFileNum, CSng(PipeObj(PipeNum).Number))
					Else
						PrintLine(OutFileNum, CSng(PipeObj(PipeNum).Number))
					End If
				End If
			Next PipeNum
			
            If OptPipeNum <> NumOptPipesInFile Then
				WriteLog()
			End If
		End If
		' Adds one tag record per object of every kind counted, so pipe input starts right after
		' the tag section.
		StartingPipeInputRecord = StartingSumTagRecord + NumPipesInFile + NumJctsInFile + NumPumpsInFile + NumValvesInFile + NumHexsInFile + NumTanksInFile + NumGSCVariables + NumGSCGoals + NumOptPipesInFile + NumOptPumpsInFile + NumOptCVsInFile + NumOptGenJctsInFile
		
	End Sub
	
	''' <summary>
	''' Sets the defaults: no file info, no open file, and binary mode. RecordLength 4 is the size
	''' of a Single, the type every value is converted to before FilePut.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		
		FileInfoExists = False
		FileIsOpen = False
		RecordLength = 4
		ASCIIFile = False
		If EXE_Mode Then
			ASCIIFile = False
		End If

    End Sub
    Public PipeZSecCalculaded As Boolean = False
    ' AxPointStartRecListByStep[StepNum][SectionIndex]
    Public AxPointStartRecListByStep As New List(Of List(Of Long))
    Public NumPipeAxPointsByStep As New List(Of List(Of Integer))
    Public AxPointsTotalRecOffsetForStep As New List(Of Long)

    ''' <summary>
    ''' Every new instance gets the defaults from Class_Initialize_Renamed.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
		Class_Initialize_Renamed()
    End Sub


End Class
