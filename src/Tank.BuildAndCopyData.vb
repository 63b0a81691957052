' Writes a tank junction's type-specific settings as one comma-separated record, and copies chosen
' settings from another tank junction into this one. BuildJctTypeData appends every value after a
' leading comma, so the order of its appends is the record layout and any reader must follow it.
' Passing CustomJctDataOnly as True leaves out the per-pipe block, the optimize and cost fields
' and the transient block. CopyJctTypeDataFromGrid walks a checklist grid and, for each checked
' row, copies the matching group of fields from the source junction's tank. It adds messages to
' the parent junction's error list when a transient choice or its units don't suit this tank, and
' returns True when it did.
Imports System.Text
Partial Friend Class Tank
	
	'Specific Data for Single Tank Grid
	
	Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
		' The result starts with a comma because every field, the first included, is written as a
		' comma plus its value. For a full record with NumJctTypePipes = 2, the string opens with
		' ten per-pipe values, five for pipe 1 and then five for pipe 2, before the junction depth
		' zero.
		Dim i As Integer 'Loop control
		Dim Output As New StringBuilder
		Dim NumEvents As Integer
		
		' When EXE_Mode is set, a statement that raises an error is skipped and the next one runs.
		' A failing Append therefore leaves that field and its comma out of the output.
		If EXE_Mode Then On Error Resume Next
		Output.Append("")
		
		' The per-pipe arrays are read from index 1 to NumJctTypePipes, always in the order K in,
		' K out, loss type, R/D, depth.
		If CustomJctDataOnly = False Then
			For i = 1 To NumJctTypePipes
				Output.Append("," & CDecimalWrite(ToSTR(mvarK_In(i))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarK_Out(i))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarLossType(i))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarR_D(i))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarPipeDepthElev(i))))
			Next 
		End If
		' This slot is written in both modes, so the shared fields that follow always come right
		' after it.
		Output.Append(",0") 'Compatibility with pipe depth for junctions
		
		' Unit strings are trimmed and written as text without CDecimalWrite, unlike the numeric
		' values around them.
		Output.Append("," & DepthUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(SurfacePressure)))
		Output.Append("," & SurfacePressureUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(Density)))
		Output.Append("," & DensityUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(Temperature)))
		Output.Append("," & TemperatureUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(BalanceEnergy)))
		Output.Append("," & CDecimalWrite(ToSTR(BalanceConcentration)))
		Output.Append("," & CDecimalWrite(ToSTR(UsePipeElevation)))
		
		' The optimize flag and the cost description exist only in the full record, so a custom
		' record holds two fewer fields at this point.
		If CustomJctDataOnly = False Then
			Output.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
			Output.Append("," & RemoveFluidComma(JctCostDBDesc, "", True))
		End If
		
		' The fluid name is written in both modes, through the same RemoveFluidComma call used for
		' the cost description.
		Output.Append("," & RemoveFluidComma(FluidName, "", True))
		Output.Append("," & CDecimalWrite(ToSTR(TankType)))
		Output.Append("," & CDecimalWrite(ToSTR(LiquidSurfaceType)))
		Output.Append("," & CDecimalWrite(ToSTR(LiquidElevation)))
		Output.Append("," & LiquidElevationUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(KnownParametersInitially)))
		Output.Append("," & CDecimalWrite(ToSTR(TankElevationBottom)))
		Output.Append("," & TankElevationBottomUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(TankHeight)))
		Output.Append("," & TankHeightUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(UseTankVolumeData)))
		Output.Append("," & CDecimalWrite(ToSTR(TankArea)))
		Output.Append("," & TankAreaUnits.Trim)
		Output.Append("," & CDecimalWrite(ToSTR(PolytropicConstant)))
		
		' The volume table's own BuildDataSetData output is placed inline, so the number of fields
		' it takes up depends on that object and not on this method.
		Output.Append("," & mvarTankVolumeData.BuildDataSetData(True))
		
		' The transient block holds the model, the percent and special-condition flags, both
		' repeat flags, absolute time, two events of eight fields each, two transient tables and
		' the pressure limits.
		If CustomJctDataOnly = False Then
			Output.Append("," & CDecimalWrite(ToSTR(TransientModel)))
			Output.Append("," & CDecimalWrite(ToSTR(PctDependentValues)))
			Output.Append("," & CDecimalWrite(ToSTR(TransientSpecialCondition)))
			Output.Append("," & CDecimalWrite(ToSTR(mvarRepeatTransient(0))))
			Output.Append("," & CDecimalWrite(ToSTR(mvarRepeatTransient(1))))
			Output.Append("," & CDecimalWrite(ToSTR(AbsoluteTime)))
			' Events 0 and 1 each write the same eight fields in the same order, sixteen fields in
			' all.
			For NumEvents = 0 To 1
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventParameter(NumEvents))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventOperator(NumEvents))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventValue(NumEvents))))
				Output.Append("," & mvarEventValueUnits(NumEvents).Trim)
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventFirstLocation(NumEvents))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventFirstObject(NumEvents))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventSecondLocation(NumEvents))))
				Output.Append("," & CDecimalWrite(ToSTR(mvarEventSecondObject(NumEvents))))
			Next NumEvents
			' Transient tables 0 and 1 are written inline through their own BuildDataSetData, in
			' the same way as the volume table.
			Output.Append("," & mvarTransientData(0).BuildDataSetData(True))
			Output.Append("," & mvarTransientData(1).BuildDataSetData(True))
			Output.Append("," & CDecimalWrite(ToSTR(PressureMax)))
			Output.Append("," & PressureMaxUnits.Trim)
			Output.Append("," & CDecimalWrite(ToSTR(PressureMin)))
			Output.Append("," & PressureMinUnits.Trim)
		End If
		' These trailing fields are written in both modes. HeatType and FiniteTankThermodynamics
		' go through CStr, and the flags go through CBooleanWrite.
		Output.Append("," & CStr(HeatType))
		Output.Append("," & CDecimalWrite(ToSTR(InitialTankVolume)))
		Output.Append("," & InitialTankVolume_Units.Trim)
		Output.Append("," & CStr(FiniteTankThermodynamics))
		Output.Append("," & CBooleanWrite(UpdateDensityWithTemperature))
		Output.Append("," & FiniteTankHeat_Units.Trim)
		Output.Append("," & CBooleanWrite(KnownInitialConditions))
		Output.Append("," & CBooleanWrite(UseHighAccuracyTransientMethod))
		BuildJctTypeData = Output.ToString
	End Function
	
	''' <summary>
	''' Each grid row's RowData holds a jctTanklistItems value, and the cell in column 1 shows
	''' whether that row is checked. Rows are handled from top to bottom, so a group copied earlier,
	''' such as TankType or TransientModel, affects the checks on later rows.
	''' </summary>
	Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
		Dim i As Integer
		Dim ErrFlag As Boolean = False
		Dim CopyPipeNum As Integer
		Dim CopyTrans1DataUnits As String
		Dim UpstrTransientFlag As Boolean = False
		Dim PipeNum As Integer
		Dim SourceTank As Tank
		
		If EXE_Mode Then On Error Resume Next
		
		' Every value is read from the source junction's tank and written into this tank's own
		' fields.
		SourceTank = SourceJct.JTank
		
		' Unchecked rows, and rows whose RowData matches none of the cases, change nothing.
		For i = 0 To GEGrid.Rows - 1
			If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
				Select Case GEGrid.RowData(i)
					Case jctTanklistItems.jctTanklistTankType : TankType = SourceTank.TankType
					Case jctTanklistItems.jctTanklistKnownParameters : KnownParametersInitially = SourceTank.KnownParametersInitially
					' The surface type, the elevation and its units are copied together so that
					' the value and its units stay consistent.
					Case jctTanklistItems.jctTanklistLiquidElevation : LiquidSurfaceType = SourceTank.LiquidSurfaceType : LiquidElevation = SourceTank.LiquidElevation : LiquidElevationUnits = SourceTank.LiquidElevationUnits
					Case jctTanklistItems.jctTanklistSurfPres : SurfacePressure = SourceTank.SurfacePressure : SurfacePressureUnits = SourceTank.SurfacePressureUnits
					' Density and temperature units are trimmed on copy, while the other unit
					' strings are copied as they are.
					Case jctTanklistItems.jctTanklistDensity : Density = SourceTank.Density : DensityUnits = SourceTank.DensityUnits.Trim
					Case jctTanklistItems.jctTanklistTemperature : Temperature = SourceTank.Temperature : TemperatureUnits = SourceTank.TemperatureUnits.Trim
					Case jctTanklistItems.jctTanklistVolume : InitialTankVolume = SourceTank.InitialTankVolume : InitialTankVolume_Units = SourceTank.InitialTankVolume_Units
					Case jctTanklistItems.jctTanklistThermodynamics : FiniteTankThermodynamics = SourceTank.FiniteTankThermodynamics
					Case jctTanklistItems.jctTanklistFiniteTankHeatUnits : FiniteTankHeat_Units = SourceTank.FiniteTankHeat_Units
					Case jctTanklistItems.jctTanklistKnownInitialConditions : KnownInitialConditions = SourceTank.KnownInitialConditions
					Case jctTanklistItems.jctTanklistUseHighAccuracyTransientMethod : UseHighAccuracyTransientMethod = SourceTank.UseHighAccuracyTransientMethod
					Case jctTanklistItems.jctTanklistBalEnergy : BalanceEnergy = SourceTank.BalanceEnergy
					Case jctTanklistItems.jctTanklistBalConcentration : BalanceConcentration = SourceTank.BalanceConcentration
					Case jctTanklistItems.jctTanklistTankElevationBottom : TankElevationBottom = SourceTank.TankElevationBottom : TankElevationBottomUnits = SourceTank.TankElevationBottomUnits
					Case jctTanklistItems.jctTanklistTankHeight : TankHeight = SourceTank.TankHeight : TankHeightUnits = SourceTank.TankHeightUnits
					' The area row also replaces the whole volume table. This tank's table is
					' cleared first and then filled from the source tank's table.
					Case jctTanklistItems.jctTanklistTankArea : UseTankVolumeData = SourceTank.UseTankVolumeData : TankArea = SourceTank.TankArea : TankAreaUnits = SourceTank.TankAreaUnits : ClearAllTankVolumeData(False) : Me.TankVolumeData.CopyMeFrom(SourceTank.TankVolumeData)
					Case jctTanklistItems.jctTanklistPolytropicConstant : PolytropicConstant = SourceTank.PolytropicConstant
					Case jctTanklistItems.jctTanklistPressureMax : PressureMax = SourceTank.PressureMax : PressureMaxUnits = SourceTank.PressureMaxUnits
					Case jctTanklistItems.jctTanklistPressureMin : PressureMin = SourceTank.PressureMin : PressureMinUnits = SourceTank.PressureMinUnits
					' The source model is checked against this tank's TankType as it stands at
					' this row, which may already have been copied by an earlier row. For example,
					' if this tank is AccumulatorSimple and the source model is TimeMaxPressure, a
					' message is logged, ErrFlag is set and TransientModel keeps its old value.
					Case jctTanklistItems.jctTanklistTransientModel 'Transient Type/Model Data
						' The flag keeps its value after this row, and both transient-data rows
						' test it. A rejected model therefore also stops the copy of the transient
						' tables when their rows come later in the grid.
						UpstrTransientFlag = False
						Select Case TankType
							Case TankTypeChoices.UseConstantGrossVolumeNoFlow
								Select Case SourceTank.TransientModel
									Case TransientTypeChoices.TimeMaxPressure : UpstrTransientFlag = True
								End Select
							Case TankTypeChoices.AccumulatorSimple
								Select Case SourceTank.TransientModel
									Case TransientTypeChoices.TimeLiquidElevation : UpstrTransientFlag = True
									Case TransientTypeChoices.TimeMaxPressure : UpstrTransientFlag = True
								End Select
							Case TankTypeChoices.UseTotalCFM
								Select Case SourceTank.TransientModel
									Case TransientTypeChoices.TimeLiquidElevation : UpstrTransientFlag = True
									Case TransientTypeChoices.TimeSurfacePressure : UpstrTransientFlag = True
								End Select
						End Select
						If UpstrTransientFlag Then
							' The message is added to the junction found at ParentJctIndex, and it
							' names that junction's number.
							Call JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - Invalid Transient Type for currently applied Tank Model")
							ErrFlag = True
						Else 'Current selected Tank Model allows this Transient Type?
							TransientModel = SourceTank.TransientModel
						End If
					Case jctTanklistItems.jctTanklistKFactors
						For PipeNum = 1 To NumJctTypePipes
							' When the pipe counts match, each pipe copies the source pipe with
							' the same index. Otherwise every pipe takes source pipe 1, so with 3
							' pipes here and 2 at the source, all three get pipe 1's values.
							If NumJctTypePipes = SourceJct.NumberOfPipes Then CopyPipeNum = PipeNum Else CopyPipeNum = 1
							mvarK_In(PipeNum) = SourceTank.K_In(CopyPipeNum)
							mvarK_Out(PipeNum) = SourceTank.K_Out(CopyPipeNum)
							mvarLossType(PipeNum) = SourceTank.LossType(CopyPipeNum)
							mvarR_D(PipeNum) = SourceTank.R_D(CopyPipeNum)
						Next PipeNum
					Case jctTanklistItems.jctTanklistPipeDepth
						' The pipe depth row also brings the elevation flag and the depth units,
						' so the depths are read on the source's basis.
						UsePipeElevation = SourceTank.UsePipeElevation
						DepthUnits = SourceTank.DepthUnits
						For PipeNum = 1 To NumJctTypePipes
							If NumJctTypePipes = SourceJct.NumberOfPipes Then CopyPipeNum = PipeNum Else CopyPipeNum = 1
							mvarPipeDepthElev(PipeNum) = SourceTank.PipeDepthElev(CopyPipeNum)
						Next PipeNum
					Case jctTanklistItems.jctTanklistOptFlag : OptimizeFlag = SourceTank.OptimizeFlag
					Case jctTanklistItems.jctTanklistFluid : FluidName = SourceTank.FluidName
					Case jctTanklistItems.jctTanklistFirstTransientData
						If UpstrTransientFlag = False Then
							'Check for matching/compatible units:
							Select Case TransientModel
								Case TransientTypeChoices.TimeLiquidElevation : CopyTrans1DataUnits = LiquidElevationUnits
								Case TransientTypeChoices.TimeSurfacePressure : CopyTrans1DataUnits = SurfacePressureUnits
								Case TransientTypeChoices.TimeMaxPressure : CopyTrans1DataUnits = PressureMaxUnits
								Case TransientTypeChoices.None : CopyTrans1DataUnits = "None"
							End Select
							' The copy is refused only when all three conditions hold: the
							' expected units differ from the source table's YUnits(1), UnitsExist
							' accepts the expected units, and the source units are not "Percent".
							' Percent data is always copied whatever the model's units are.
							If (CopyTrans1DataUnits <> SourceTank.TransientData(0).YUnits(1) And UnitsExist(CopyTrans1DataUnits) = True) And (SourceTank.TransientData(0).YUnits(1)) <> "Percent" Then
								Call JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceTank.TransientData(0).YUnits(1) & ") do not match original Tank Model/Transient Type units (" & CopyTrans1DataUnits & ").")
								Call JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Tank Model/Transient Type units")
								Call JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Model/Transient tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Reservoir Model and Transient Type.")
								ErrFlag = True
							Else
								' On acceptance, table 0 is cleared and refilled from the source.
								' PctDependentValues is copied along with it because both tables
								' share that one setting.
								Call ClearAllTransientData(0, False, 1)
								Me.TransientData(0).CopyMeFrom(SourceTank.TransientData(0))
								PctDependentValues = SourceTank.PctDependentValues
							End If
						End If
					' This row repeats the first table's check for table 1, using the same shared
					' CopyTrans1DataUnits variable.
					Case jctTanklistItems.jctTanklistSecondTransientData
						If UpstrTransientFlag = False Then
							'Check for matching/compatible units:
							Select Case TransientModel
								Case TransientTypeChoices.TimeLiquidElevation : CopyTrans1DataUnits = LiquidElevationUnits
								Case TransientTypeChoices.TimeSurfacePressure : CopyTrans1DataUnits = SurfacePressureUnits
								Case TransientTypeChoices.TimeMaxPressure : CopyTrans1DataUnits = PressureMaxUnits
								Case TransientTypeChoices.None : CopyTrans1DataUnits = "None"
							End Select
							If (CopyTrans1DataUnits <> SourceTank.TransientData(1).YUnits(1) And UnitsExist(CopyTrans1DataUnits) = True) And (SourceTank.TransientData(1).YUnits(1)) <> "Percent" Then
								Call JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceTank.TransientData(1).YUnits(1) & ") do not match original Tank Model/Transient Type units (" & CopyTrans1DataUnits & ").")
								Call JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Tank Model/Transient Type units")
								Call JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Model/Transient tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Reservoir Model and Transient Type.")
								ErrFlag = True
							Else
								Call ClearAllTransientData(1, False, 1)
								Me.TransientData(1).CopyMeFrom(SourceTank.TransientData(1))
								PctDependentValues = SourceTank.PctDependentValues
							End If
						End If
					Case jctTanklistItems.jctTanklistTransientSpecialCondition : TransientSpecialCondition = SourceTank.TransientSpecialCondition
					Case jctTanklistItems.jctTanklistRepeatTransient
						' Both repeat flags are copied together, whichever table they belong to.
						RepeatTransient(0) = SourceTank.RepeatTransient(0)
						RepeatTransient(1) = SourceTank.RepeatTransient(1)
					Case jctTanklistItems.jctTanklistAbsoluteTime : AbsoluteTime = SourceTank.AbsoluteTime
					' Event 0 copies all eight of its fields together so that the parameter,
					' operator, value, units and locations stay consistent.
					Case jctTanklistItems.jctTanklistFirstEvent
						EventParameter(0) = SourceTank.EventParameter(0)
						EventOperator(0) = SourceTank.EventOperator(0)
						EventValue(0) = SourceTank.EventValue(0)
						EventValueUnits(0) = SourceTank.EventValueUnits(0)
						EventFirstLocation(0) = SourceTank.EventFirstLocation(0)
						EventFirstObject(0) = SourceTank.EventFirstObject(0)
						EventSecondLocation(0) = SourceTank.EventSecondLocation(0)
						EventSecondObject(0) = SourceTank.EventSecondObject(0)
					' Event 1 copies the same eight fields from index 1.
					Case jctTanklistItems.jctTanklistSecondEvent
						EventParameter(1) = SourceTank.EventParameter(1)
						EventOperator(1) = SourceTank.EventOperator(1)
						EventValue(1) = SourceTank.EventValue(1)
						EventValueUnits(1) = SourceTank.EventValueUnits(1)
						EventFirstLocation(1) = SourceTank.EventFirstLocation(1)
						EventFirstObject(1) = SourceTank.EventFirstObject(1)
						EventSecondLocation(1) = SourceTank.EventSecondLocation(1)
						EventSecondObject(1) = SourceTank.EventSecondObject(1)
					Case jctTanklistItems.jctTanklistUpdateDensityWithTemperature : UpdateDensityWithTemperature = SourceTank.UpdateDensityWithTemperature
				End Select
			End If
		Next i
		' The local reference is released, and the result is True if any row above logged a
		' message.
		SourceTank = Nothing
		CopyJctTypeDataFromGrid = ErrFlag
		
	End Function
End Class
