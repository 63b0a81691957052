' Turns a pump's stored settings into the display text for a model-data table, one parameter at a
' time, keyed by a ModelDataParamUnits identifier. A single method switches on that identifier and
' reads the pump's own fields, the entry of PumpConfig picked by CurrentConfig, the parent
' junction and workspace-wide flags. Numbers are formatted through CommonStrings.ToSTR and unit
' labels through Units_Mod.GetCustomDisplayUnit. Most parameters resolve to plain strings: a value
' with units, "N/A" when the setting does not apply to this pump, or "Undefined" when the units
' are missing. Curve and transient-table parameters return a Tuple that pairs text with a
' RawDataSet, and that data set's column headers and curve type are rewritten just before it is
' returned.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports NationalInstruments

Partial Friend Class Pump
	
	''' <summary>
	''' Returns the display value for the parameter named by ModelDataID. The result is usually a
	''' String, but for curve-fit and turndown-table parameters it is a Tuple(Of String,
	''' RawDataSet), so callers must check the runtime type. ParentJct is read only for the
	''' control-pressure tests and for elevation units. When no branch reaches a Return, including
	''' unknown identifiers, the function gives Nothing, which is the Object default. Some branches
	''' also change the RawDataSet objects they hand back, so this read method has side effects.
	''' </summary>
	Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object
		
		' Select Case takes only the first matching Case. Branches that return inside an If with
		' no Else fall out of the Select and yield Nothing.
		Select Case ModelDataID
			Case ModelDataParamUnits.mdpumpType
				' A PumpType value not listed here returns Nothing rather than a text label.
				Select Case PumpType
					Case GlobalDeclarations.PumpTypeEnum.PC : Return "Pump Curve"
					Case GlobalDeclarations.PumpTypeEnum.VF : Return "Vol. Flow"
					Case GlobalDeclarations.PumpTypeEnum.MF : Return "Mass Flow"
					Case GlobalDeclarations.PumpTypeEnum.HR : Return "Fixed Head Rise"
					Case GlobalDeclarations.PumpTypeEnum.PR : Return "Fixed Pressure Rise"
					Case GlobalDeclarations.PumpTypeEnum.FHP : Return "Fixed Compresion Ratio"
				End Select
			Case ModelDataParamUnits.mdpumpConfig
				' The configuration name applies only to pump-curve pumps. CurrentConfig > 0 keeps
				' the PumpConfig lookup on the next line from running with an unset index. Because
				' And does not short-circuit, both tests are evaluated, but the array is indexed
				' only inside the block.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CurrentConfig > 0 Then
					Dim ConfigName As String = PumpConfig(CurrentConfig).ConfigName
					' An unnamed configuration gets a generated label. For example, CurrentConfig
					' = 2 with an empty name displays "Configuration 2".
					If ConfigName = vbNullString Then
						ConfigName = "Configuration " & CStr(CurrentConfig)
					End If
					Return ConfigName
				ElseIf PumpType = GlobalDeclarations.PumpTypeEnum.PC Then
					Return "Undefined"
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mddesignFlowHead
				' The unit family comes from the pump type. The slurry flow text is appended only
				' when the workspace runs in settling-slurry mode; otherwise an empty string is
				' added.
				If CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
					Dim MyParamText As String = CommonStrings.ToSTR(DesignFlowHead) & " " & Units_Mod.GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits.Trim) & If(Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling, Junction_Mod.SlurryFlowText(SlurryFlowType), "")
					Return MyParamText
				ElseIf PumpType = GlobalDeclarations.PumpTypeEnum.FHP Then
					Return CommonStrings.ToSTR(DesignFlowHead)
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCurveControlSpeed
				' Speed is shown only when a pump-curve pump is speed-controlled. The stored value
				' is multiplied by 100, so 0.85 displays as 85.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And ControlType = GlobalDeclarations.PumpCtrlTypeEnum.CTPCSpeed Then
					Return CommonStrings.ToSTR(Speed * 100)
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCurveControlExceeded
				' The exceeded-control choice applies only when the pump controls discharge or
				' suction pressure. Or evaluates both checks. A ControlIfExceeded value outside
				' the three listed returns Nothing.
				If IsControlDischargePressurePump(ParentJct) Or IsControlSuctionPressurePump(ParentJct) Then
					Select Case ControlIfExceeded
						Case GlobalDeclarations.yesnoEnum.No : Return "No"
						Case GlobalDeclarations.yesnoEnum.AboveCurve : Return "Above"
						Case GlobalDeclarations.yesnoEnum.BelowCurve : Return "Below"
					End Select
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpVisCorrect
				' Any value other than bytFalse counts as Yes, so the flag is not limited to a
				' strict true/false pair.
				If ViscosityCorrection <> GlobalDeclarations.bytFalse Then
					Return "Yes"
				Else
					Return "No"
				End If
			Case ModelDataParamUnits.mdflowCorrect
				
			Case ModelDataParamUnits.mdpumpThermalPct
				Return CommonStrings.ToSTR(ThermalPercentage) & " " & Units_Mod.GetCustomDisplayUnit(22, ThermalPercentageUnits)
			Case ModelDataParamUnits.mdpumpSealDrag
				' CurrentSealDrag selects an entry in the SealDrag and SealDragUnits arrays. A
				' value of zero or below means no entry is chosen.
				If CurrentSealDrag > 0 Then
					If CommonStrings.UnitsExist(SealDragUnits(CurrentSealDrag)) Then
						Return SealDrag(CurrentSealDrag) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piPowerUnits, SealDragUnits(CurrentSealDrag).Trim)
					Else
						Return "Undefined"
					End If
				Else
					Return "N/A"
				End If
				
			Case ModelDataParamUnits.mdpumpShaftSize
				' Missing shaft-size units are treated as "not applicable", not "Undefined".
				If CommonStrings.UnitsExist(ShaftSizeUnits) Then
					Return CommonStrings.ToSTR(ShaftSize) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSizeUnits, ShaftSizeUnits.Trim)
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpImpellerDia
				If CommonStrings.UnitsExist(MaxMinImpellerDiaUnits) Then
					' Both diameters share one unit string, printed once in parentheses. For
					' example, max 10 and min 8 with inches gives "Max = 10, Min = 8(in)" (the
					' unit label comes from GetCustomDisplayUnit).
					Return "Max = " & CommonStrings.ToSTR(MaxImpellerDia) & ", Min = " & CommonStrings.ToSTR(MinImpellerDia) & "(" & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSizeUnits, MaxMinImpellerDiaUnits.Trim) & ")"
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpRefDensity
				' Only the user-specified case shows a number. A RefDensityType outside the three
				' listed returns Nothing.
				Select Case RefDensityType
					Case GlobalDeclarations.refdensityEnum.NoCorrection : Return "No Correction"
					Case GlobalDeclarations.refdensityEnum.WaterAtSTP : Return "Water @STP"
					Case GlobalDeclarations.refdensityEnum.UserSpecified : Return RefDensityUserValue.ToString & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piDensityUnits, RefDensityUserUnits)
				End Select
			Case ModelDataParamUnits.mdpumpOptimize
				
				' Optimization Tab
				
			Case ModelDataParamUnits.mdOptimize
				' Checks the optimization code from the most specific (sized) to report-only. Any
				' other code, including none set, displays "None".
				If mvarOptimizeFlag = GlobalDeclarations.optimizecodeEnum.OPTSIZED Then
					Return "Sized"
				ElseIf mvarOptimizeFlag = GlobalDeclarations.optimizecodeEnum.OPTSIZEDBEST Then
					Return "Cost in Sizing"
				ElseIf mvarOptimizeFlag = GlobalDeclarations.optimizecodeEnum.OPTCOST Then
					Return "Cost Report Only"
				Else
					Return "None"
				End If
			Case ModelDataParamUnits.mdPumpLstName
				' A pump list name is meaningful only when the pump is sized from a list.
				If mvarOptimizeFlag = GlobalDeclarations.optimizecodeEnum.OPTSIZED Then
					Return PumpListName
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdConstraints
				' mvarConstraintName is read as a 1-based array with mvarNumConstraints entries.
				' For example, two constraints "A" and "B" join to "A, B".
				If mvarNumConstraints = 0 Then
					Return "None"
				Else
					Dim strConstraints As String = ""
					Dim intIndex As Integer
					For intIndex = 1 To mvarNumConstraints
						If intIndex > 1 Then
							strConstraints = strConstraints & ", "
						End If
						strConstraints = strConstraints & mvarConstraintName(intIndex)
					Next intIndex
					Return strConstraints
				End If
				
				' Transient Response Tab
				
			Case ModelDataParamUnits.mdFlowGradientHead
				' Builds two lines, flow type with units and then pressure type with units. A
				' FlowType or PressureType outside the listed pairs leaves only the label ("Flow:
				' " or "Pressure: ") on its line.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC Then
					Dim ParamText As String = "Flow: "
					If FlowType = GlobalDeclarations.FlowTypeEnum.VF Then
						ParamText = ParamText & "Vol. Flow Rate, " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piVolumeFlowUnits, FlowUnits.Trim)
					ElseIf FlowType = GlobalDeclarations.FlowTypeEnum.MF Then 
						ParamText = ParamText & "Mass Flow Rate, " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piMassFlowUnits, FlowUnits.Trim)
					End If
					ParamText = ParamText & vbNewLine & "Pressure: "
					If PressureType = GlobalDeclarations.PressTypeEnum.HR Then
						ParamText = ParamText & "Head Rise, " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSectionHeadUnits, PressureUnits.Trim)
					ElseIf PressureType = GlobalDeclarations.PressTypeEnum.PR Then 
						ParamText = ParamText & "Pressure Rise, " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piPressureRiseUnits, PressureUnits.Trim)
					End If
					Return ParamText
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdFlowGradientToList
				' The curve text needs a selected configuration. A CurveFitType that is neither
				' polynomial nor XY interpolation falls through and yields Nothing.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CurrentConfig > 0 Then
					Dim CurveFit As PumpConfig = PumpConfig(CurrentConfig)
					If CurveFit.CurveFitType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial Then
						'Have to determine if the polynomial is specific to head or pressure
						Dim SendList As String = ""
						' Always emits exactly five coefficients, indices 0 through 4, and pads
						' with "0" past NumCurveFitConsts. For example, NumCurveFitConsts = 2
						' gives "c0, c1, c2, 0, 0", because the test is <=.
						For ListIndex As Integer = 0 To 4
							If ListIndex <> 0 Then
								SendList = SendList & ", "
							End If
							If ListIndex <= CurveFit.NumCurveFitConsts Then
								SendList = SendList & CommonStrings.ToSTR(CurveFit.CurveFitConstant(ListIndex))
							Else
								SendList = SendList & "0"
							End If
						Next ListIndex
						' Looks up the raw data set by the configuration's raw-data file name.
						' When none is found, the coefficient text alone is returned as a String
						' instead of a Tuple.
						Dim pRawDataSet As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
						Dim bUseDefaultVal As Boolean = (pRawDataSet Is Nothing)
						If bUseDefaultVal Then
							'Nothing to link to...just send the list
							Return SendList
						Else
							' Clearing first keeps the header list at exactly five entries,
							' whatever it held before. The first entry is blank, and the other
							' four name the flow, head/pressure, NPSHR and efficiency/power
							' columns shared by all three pump curves.
							pRawDataSet.HeaderColumnNames.Clear()
							pRawDataSet.HeaderColumnNames.Add("")
							pRawDataSet.HeaderColumnNames.Add("Flow")
							pRawDataSet.HeaderColumnNames.Add("Head/Pressure")
							pRawDataSet.HeaderColumnNames.Add("NPSHR")
							pRawDataSet.HeaderColumnNames.Add("Efficiency/Power")
							' Sets the curve type on the data set so it matches the fit type
							' reported in the text.
							pRawDataSet.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial
							Return New Tuple(Of String, RawDataSet)(SendList, pRawDataSet)
						End If
					ElseIf CurveFit.CurveFitType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation Then 
						' With XY interpolation there are no coefficients to show. So the result
						' is "Undefined" without a data set, or the fixed label "XY-Data" paired
						' with the data set.
						Dim pRawDataSet As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
						Dim bUseDefaultVal As Boolean = (pRawDataSet Is Nothing)
						If bUseDefaultVal Then
							Return "Undefined"
						Else
							pRawDataSet.HeaderColumnNames.Clear()
							pRawDataSet.HeaderColumnNames.Add("")
							pRawDataSet.HeaderColumnNames.Add("Flow")
							pRawDataSet.HeaderColumnNames.Add("Head/Pressure")
							pRawDataSet.HeaderColumnNames.Add("NPSHR")
							pRawDataSet.HeaderColumnNames.Add("Efficiency/Power")
							pRawDataSet.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
							Return New Tuple(Of String, RawDataSet)("XY-Data", pRawDataSet)
						End If
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdFlowGradientNPSHtoList
				' Same scheme as the head curve, but it reads the NPSH fit type and constants. It
				' uses the same raw-data file of the configuration, so the three curve parameters
				' share one data set.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CurrentConfig > 0 Then
					Dim CurveFit As PumpConfig = PumpConfig(CurrentConfig)
					If CurveFit.NPSHCurveFitType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial Then
						Dim SendList As String = ""
						' Always lists five NPSH constants and pads missing ones with "0".
						' NumNPSHCurveFitConsts is compared with <=, so it is treated as the
						' highest index used.
						For ListIndex As Integer = 0 To 4
							If ListIndex <> 0 Then SendList = SendList & ", "
							If ListIndex <= CurveFit.NumNPSHCurveFitConsts Then
								SendList = SendList & CommonStrings.ToSTR(CurveFit.NPSHCurveFitConstant(ListIndex))
							Else
								SendList = SendList & "0"
							End If
						Next ListIndex
						' If the data set lookup fails, only the NPSH coefficient string is
						' returned.
						Dim pRawDataSet As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
						Dim bUseDefaultVal As Boolean = (pRawDataSet Is Nothing)
						If bUseDefaultVal Then
							'Nothing to link to...just send the list
							Return SendList
						Else
							'Build the column header
							pRawDataSet.HeaderColumnNames.Clear()
							pRawDataSet.HeaderColumnNames.Add("")
							pRawDataSet.HeaderColumnNames.Add("Flow")
							pRawDataSet.HeaderColumnNames.Add("Head/Pressure")
							pRawDataSet.HeaderColumnNames.Add("NPSHR")
							pRawDataSet.HeaderColumnNames.Add("Efficiency/Power")
							pRawDataSet.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial
							Return New Tuple(Of String, RawDataSet)(SendList, pRawDataSet)
						End If
					ElseIf CurveFit.NPSHCurveFitType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation Then 
						' An XY-interpolated NPSH curve has no constant list, so "XY-Data" stands
						' in as the text when a data set exists.
						Dim pRawDataSet As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
						Dim bUseDefaultVal As Boolean = (pRawDataSet Is Nothing)
						If bUseDefaultVal Then
							Return "Undefined"
						Else
							'Build the column header
							pRawDataSet.HeaderColumnNames.Clear()
							pRawDataSet.HeaderColumnNames.Add("")
							pRawDataSet.HeaderColumnNames.Add("Flow")
							pRawDataSet.HeaderColumnNames.Add("Head/Pressure")
							pRawDataSet.HeaderColumnNames.Add("NPSHR")
							pRawDataSet.HeaderColumnNames.Add("Efficiency/Power")
							pRawDataSet.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
							Return New Tuple(Of String, RawDataSet)("XY-Data", pRawDataSet)
						End If
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdFlowGradientEfftoList
				' Efficiency-curve version of the same logic. Only the fit type and constants
				' differ from the head and NPSH branches.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CurrentConfig > 0 Then
					Dim CurveFit As PumpConfig = PumpConfig(CurrentConfig)
					If CurveFit.EffCurveFitType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial Then
						Dim SendList As String = ""
						' Pads to five efficiency constants. For example, NumEffCurveFitConsts = 3
						' gives four values followed by one "0".
						For ListIndex As Integer = 0 To 4
							If ListIndex <> 0 Then
								SendList = SendList & ", "
							End If
							If ListIndex <= CurveFit.NumEffCurveFitConsts Then
								SendList = SendList & CommonStrings.ToSTR(CurveFit.EffCurveFitConstant(ListIndex))
							Else
								SendList = SendList & "0"
							End If
						Next ListIndex
						' The efficiency curve also uses the configuration's single raw-data file.
						Dim pRawDataSet As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
						Dim bUseDefaultVal As Boolean = (pRawDataSet Is Nothing)
						If bUseDefaultVal Then
							Return SendList
						Else
							pRawDataSet.HeaderColumnNames.Clear()
							pRawDataSet.HeaderColumnNames.Add("")
							pRawDataSet.HeaderColumnNames.Add("Flow")
							pRawDataSet.HeaderColumnNames.Add("Head/Pressure")
							pRawDataSet.HeaderColumnNames.Add("NPSHR")
							pRawDataSet.HeaderColumnNames.Add("Efficiency/Power")
							pRawDataSet.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial
							Return New Tuple(Of String, RawDataSet)(SendList, pRawDataSet)
						End If
					ElseIf CurveFit.EffCurveFitType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation Then 
						' Without a raw data set an XY efficiency curve cannot be shown, hence
						' "Undefined".
						Dim pRawDataSet As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
						Dim bUseDefaultVal As Boolean = (pRawDataSet Is Nothing)
						If bUseDefaultVal Then
							Return "Undefined"
						Else
							pRawDataSet.HeaderColumnNames.Clear()
							pRawDataSet.HeaderColumnNames.Add("")
							pRawDataSet.HeaderColumnNames.Add("Flow")
							pRawDataSet.HeaderColumnNames.Add("Head/Pressure")
							pRawDataSet.HeaderColumnNames.Add("NPSHR")
							pRawDataSet.HeaderColumnNames.Add("Efficiency/Power")
							pRawDataSet.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
							Return New Tuple(Of String, RawDataSet)("XY-Data", pRawDataSet)
						End If
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdFlowGradientAffinity
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CurrentConfig > 0 Then
					' Shows the configuration's NPSH affinity exponent as a bare number with no
					' units.
					Return CommonStrings.ToSTR(PumpConfig(CurrentConfig).NPSHAffinityExponent)
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdFlowGradientRunoutFlow
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CurrentConfig > 0 Then
					' The runout flow unit family follows FlowType, not PumpType, unlike the
					' design flow/head value.
					If CommonStrings.UnitsExist(PumpConfig(CurrentConfig).RunoutFlowUnits) Then
						Return CommonStrings.ToSTR(PumpConfig(CurrentConfig).RunoutFlow) & " " & Units_Mod.GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), PumpConfig(CurrentConfig).RunoutFlowUnits)
					Else
						Return "Undefined"
					End If
				Else
					Return "N/A"
				End If
				' Temperature/Pressure Tab
				
			Case ModelDataParamUnits.mdpumpPolytropic
				' ThermalPercentage is the same field shown by the thermal-percentage parameter.
				' Here any positive value is shown as a number, and zero or a negative value
				' displays "Isentropic".
				If ThermalPercentage > 0 Then
					Return CommonStrings.ToSTR(ThermalPercentage)
				Else
					Return "Isentropic"
				End If
			Case ModelDataParamUnits.mdpumpEstimateTemp
				
				'Operating Conditions
				
			Case ModelDataParamUnits.mdNPSHElevation
				' The NPSH reference elevation is labelled with the parent junction's elevation
				' units, so an absent ParentJct value would matter here.
				If CommonStrings.UnitsExist(ParentJct.ElevationUnits) Then
					Return CommonStrings.ToSTR(mvarNPSHRefElevation) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSectionHeadUnits, ParentJct.ElevationUnits.Trim)
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpNominalEff
				' Nominal efficiency and nominal NPSH both show "N/A" when their units are
				' missing. NPSH uses the head unit family.
				If CommonStrings.UnitsExist(NominalEfficiencyUnits) Then
					Return CommonStrings.ToSTR(NominalEfficiency) & " " & Units_Mod.GetCustomDisplayUnit(22, NominalEfficiencyUnits.Trim)
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpNominalNPSH
				If CommonStrings.UnitsExist(NominalNPSHUnits) Then
					Return CommonStrings.ToSTR(NominalNPSH) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSectionHeadUnits, NominalNPSHUnits.Trim)
				Else
					Return "N/A"
				End If
				
				' Transient Response Tab or Transient solver pumps
				
			Case ModelDataParamUnits.mdTransientNPSHMult
				
			Case ModelDataParamUnits.mdpumpCurrent
				
			Case ModelDataParamUnits.mdpumpCurrentMin
				
			Case ModelDataParamUnits.mdpumpCurrentMax
				
			Case ModelDataParamUnits.mdpumpOrificeDia
				
			Case ModelDataParamUnits.mdpumpLoss
				
			Case ModelDataParamUnits.mdpumpSuctionDia
				
				
			Case ModelDataParamUnits.mdNumberPumps
				' Case order decides the result. Values from -1 through 1 all mean a single pump.
				' Only values above 1 reach the parallel case, and only values below -1 reach the
				' series case. For example, NumPumps = 3 shows NumberParallelPumps plus "
				' Parallel", and -2 shows NumberSeriesPumps plus " Series".
				Select Case NumPumps
					Case -1 To 1
						Return "1"
					Case Is > 0
						Return CommonStrings.ToSTR(NumberParallelPumps) & " Parallel"
					Case Is < 0
						Return CommonStrings.ToSTR(NumberSeriesPumps) & " Series"
				End Select
				
			Case ModelDataParamUnits.mdImpellerOperSize
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC Then
					' Variation types up to ImpDia show the impeller as a ratio in percent, so 0.9
					' gives "90%". Higher types show an absolute size, which needs a selected
					' configuration to supply the diameter units.
					If ImpellerVariationType <= GlobalDeclarations.imptypeEnum.ImpDia Then
						Return CommonStrings.ToSTR(ImpellerRatio * 100) & "%"
					ElseIf CurrentConfig >= 1 Then
						Return CommonStrings.ToSTR(ImpellerSize) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSizeUnits, PumpConfig(CurrentConfig).ImpellerDiaUnits)
					Else
						Return "N/A"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdQDTurndownDataList
				' Transient rows show "N/A" whenever transient features are hidden, whatever the
				' stored data.
				If ComponentData.ShowTransientFeatures Then
					' The table is offered only when YDataVaries(1) reports varying data. Its
					' headers are then replaced with the transient grid names and its curve type
					' forced to XY interpolation before it is returned with "Yes - Table".
					If mvarTransientData(TRANSIENTINDEX.IndexCompQDCurve).YDataVaries(1) Then
						mvarTransientData(TRANSIENTINDEX.IndexCompQDCurve).HeaderColumnNames.Clear()
						For Each strHeader As String In GetTransientGridHeaderNames()
							mvarTransientData(TRANSIENTINDEX.IndexCompQDCurve).HeaderColumnNames.Add(strHeader)
						Next
						mvarTransientData(TRANSIENTINDEX.IndexCompQDCurve).CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
						Return New Tuple(Of String, RawDataSet)("Yes - Table", mvarTransientData(TRANSIENTINDEX.IndexCompQDCurve))
					Else
						Return "No"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdHDTurndownDataList
				If ComponentData.ShowTransientFeatures Then
					' Mirrors the QD turndown branch, but for the data stored at the HD curve
					' index.
					If mvarTransientData(TRANSIENTINDEX.IndexCompHDCurve).YDataVaries(1) Then
						mvarTransientData(TRANSIENTINDEX.IndexCompHDCurve).HeaderColumnNames.Clear()
						For Each strHeader As String In GetTransientGridHeaderNames()
							mvarTransientData(TRANSIENTINDEX.IndexCompHDCurve).HeaderColumnNames.Add(strHeader)
						Next
						mvarTransientData(TRANSIENTINDEX.IndexCompHDCurve).CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
						Return New Tuple(Of String, RawDataSet)("Yes - Table", mvarTransientData(TRANSIENTINDEX.IndexCompHDCurve))
					Else
						Return "No"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpPctDepend
				If ComponentData.ShowTransientFeatures Then
					' Any value other than No, not only Yes, displays "Yes".
					If PctDependentValues = GlobalDeclarations.yesnoEnum.No Then
						Return "No"
					Else
						Return "Yes"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCompressorSpecialCondition
				If ComponentData.ShowTransientFeatures Then
					' Maps the special-condition code from -1 to 2. Other codes, or hidden
					' transient features, leave the function returning Nothing.
					Select Case TransientSpecialCondition
						Case -1 : Return "N/A"
						Case 0 : Return "None"
						Case 1 : Return "Ignore Transient"
						Case 2 : Return "Infinite Pipe"
					End Select
				End If
			Case ModelDataParamUnits.mdCompressorRepeatOK
				If ComponentData.ShowTransientFeatures Then
					' The repeat flag is read from the QD curve slot only.
					If mvarRepeatTransient(TRANSIENTINDEX.IndexCompQDCurve) Then
						Return "Yes"
					Else
						Return "No"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.qdStartEventOrTime
				If ComponentData.ShowTransientFeatures Then
					' Only the start-time setting is named explicitly; every other AbsoluteTime
					' value displays "Event".
					If AbsoluteTime = GlobalDeclarations.absolutetimeEnum.StartTime Then
						Return "Start Time"
					Else
						Return "Event"
					End If
				Else
					Return "N/A"
				End If
				' Transient Response or Transient Solver Tab
			Case ModelDataParamUnits.mdpumpTripCloseTime
				
			Case ModelDataParamUnits.mdpumpTripOpenTime
				
			Case ModelDataParamUnits.mdpumpTripCloseVel
				
			Case ModelDataParamUnits.mdCompressorStartDelay
				If ComponentData.ShowTransientFeatures Then
					
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCompressorTripCloseTime
				If ComponentData.ShowTransientFeatures Then
					' A non-negative event parameter at the QD index marks the trip-close event as
					' present.
					If mvarEventParameter(TRANSIENTINDEX.IndexCompQDCurve) >= 0 Then
						Return "Exists"
					Else
						Return "Does Not Exist"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCompressorTripOpenTime
				If ComponentData.ShowTransientFeatures Then
					' Same test as the trip-close row, using the HD curve index.
					If mvarEventParameter(TRANSIENTINDEX.IndexCompHDCurve) >= 0 Then
						Return "Exists"
					Else
						Return "Does Not Exist"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdpumpBackCheckVal
				' With an integral check valve, the text spans three lines: "Yes", then close
				' velocity, then delta pressure. Each part becomes "Undefined" on its own when its
				' units are missing.
				If IntegralCheckValve Then
					Dim ParamText As String = "Yes"
					ParamText = ParamText & "" & vbNewLine & "Close Velocity Units = "
					If CommonStrings.UnitsExist(CloseVelocityUnits) Then
						ParamText = ParamText & CommonStrings.ToSTR(CloseVelocity) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piVelocityUnits, CloseVelocityUnits.Trim)
					Else
						ParamText = ParamText & "Undefined"
					End If
					ParamText = ParamText & "" & vbNewLine & "Delta Pressure Units = "
					If CommonStrings.UnitsExist(DeltaPressureUnits) Then
						' The unit family depends on how delta pressure is specified. Any type
						' other than PCT uses pressure-rise units, and PCT uses head units.
						ParamText = ParamText & CommonStrings.ToSTR(DeltaPressure) & " " & Units_Mod.GetCustomDisplayUnit(If(DeltaPressureType <> GlobalDeclarations.DELTAPRESTypeEnum.PCT, GlobalDeclarations.piPressureRiseUnits, GlobalDeclarations.piSectionHeadUnits), DeltaPressureUnits.Trim)
					Else
						ParamText = ParamText & "Undefined"
					End If
					Return ParamText
				Else
					Return "No"
				End If
				
			Case ModelDataParamUnits.mdpumpStagnation
				' Any value other than StagPress displays "Static".
				If Stagnation = GlobalDeclarations.pumpCompStagType.StagPress Then
					Return "Stagnation"
				Else
					Return "Static"
				End If
			Case ModelDataParamUnits.mdpumpCurveControl
				' Shows the setpoint only for pump-curve pumps with control units and a control
				' type other than speed, since speed control is shown by its own row. All three
				' conditions are evaluated because And does not short-circuit.
				If PumpType = GlobalDeclarations.PumpTypeEnum.PC And CommonStrings.UnitsExist(ControlUnits) And ControlType <> GlobalDeclarations.PumpCtrlTypeEnum.CTPCSpeed Then
					Dim ParamText As String = ""
					' The setpoint unit family comes from the control type. The lines that follow
					' name which pressure is controlled and whether it is stagnation or static.
					ParamText = ParamText & "Setpoint = " & CommonStrings.ToSTR(ControlValue) & " " & Units_Mod.GetCustomDisplayUnit(GetControlTypeUnitFamily(ControlType), ControlUnits)
					If IsControlDischargePressurePump(ParentJct) Then
						If ControlPressureStagnation = GlobalDeclarations.pumpCompStagType.StagPress Then
							ParamText = ParamText & vbNewLine & "Control Type = Discharge Stagnation"
						Else
							ParamText = ParamText & vbNewLine & "Control Type = Discharge Static"
						End If
					ElseIf IsControlSuctionPressurePump(ParentJct) Then 
						If ControlPressureStagnation = GlobalDeclarations.pumpCompStagType.StagPress Then
							ParamText = ParamText & vbNewLine & "Control Type = Suction Stagnation"
						Else
							ParamText = ParamText & vbNewLine & "Control Type = Suction Static"
						End If
					Else
						ParamText = ParamText & vbNewLine & "Control Type = N/A"
					End If
					' The slurry line is appended only in settling-slurry mode, matching the
					' design flow/head row.
					If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
						ParamText = ParamText & vbNewLine & "Slurry = " & Junction_Mod.SlurryFlowText(SlurryFlowType)
					End If
					Return ParamText
				Else
					Return "N/A"
				End If
				' Control Tab
			Case ModelDataParamUnits.mdpumpPmpCtrlTab
				
			Case ModelDataParamUnits.mdpumpPmpCtrlValue
				
			Case ModelDataParamUnits.mdpumpPmpCtrlRate
				
			Case ModelDataParamUnits.mdpumpPmpCtrlLowLimit
				
			Case ModelDataParamUnits.mdpumpPmpCtrlHighLimit
				
			Case ModelDataParamUnits.mdpumpPmpCtrlPBand
				
				
			Case ModelDataParamUnits.mdDerateMethod
				If GlobalDeclarations.SSLEnabled Then
					' The derate method text is always the first line. When slurry features are
					' disabled, only that text is returned.
					Dim ParamText As String = Pump_Mod.DerateMethodText(SlurryDerateMethod)
					' Methods at or above SSLDeratingByImpeller include an impeller line, but the
					' derate percentage is shown only for exactly SSLDeratingByImpeller.
					If SlurryDerateMethod >= GlobalDeclarations.SSLderatemethodEnum.SSLDeratingByImpeller Then
						' A linked impeller defers to the configuration's diameter, so no size is
						' printed.
						If SlurryDerateImpellerLink = GlobalDeclarations.SSLderateimplinkEnum.SSLImpDiameterLinked Then
							ParamText = ParamText & vbNewLine & "Impeller = See Configuration"
						Else
							ParamText = ParamText & vbNewLine & "Impeller = " & CommonStrings.ToSTR(SlurryDerateImpellerSize) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSizeUnits, SlurryDerateImpellerSizeUnits.Trim)
						End If
					Else
						ParamText = ParamText & vbNewLine & "Impeller = N/A"
					End If
					If SlurryDerateMethod = GlobalDeclarations.SSLderatemethodEnum.SSLDeratingByImpeller Then
						ParamText = ParamText & vbNewLine & "Derate Pct. = " & CommonStrings.ToSTR(SlurryDeratePercentFines)
					Else
						ParamText = ParamText & vbNewLine & "Derate Pct. = N/A"
					End If
					Return ParamText
				Else
					Return Pump_Mod.DerateMethodText(SlurryDerateMethod)
				End If
				
			Case ModelDataParamUnits.mdEffDerateMethod
				If GlobalDeclarations.SSLEnabled Then
					' When slurry features are off, this row falls through and returns Nothing.
					' Otherwise a TDH-based efficiency derate is shown as "Same As Head" and any
					' other type shows its numeric value.
					If SlurryDerateMethod >= GlobalDeclarations.SSLderatemethodEnum.SSLDeratingByImpeller Then
						If SlurryEffDeratingType = GlobalDeclarations.SSLderateeffEnum.SSLDerateUsingTDH Then
							Return "Same As Head"
						Else
							Return CommonStrings.ToSTR(SlurryEffDeratingValue)
						End If
					Else
						Return "N/A"
					End If
				End If
			Case ModelDataParamUnits.mdSubmergedPump
				Dim ParamText As String = ""
				' Submerged pumps list pressure and depth lines, plus a temperature line only when
				' heat transfer is modelled. Each line reads "Undefined" on its own when its units
				' are missing.
				If SubmergedPump Then
					If CommonStrings.UnitsExist(SubmergedPumpPressureUnits) Then
						' The pressure unit family depends on the surface type. Any type other
						' than Pressure uses head units, and Pressure uses pressure units.
						ParamText = ParamText & "Submerged Pressure = " & CommonStrings.ToSTR(SubmergedPumpPressure) & " " & Units_Mod.GetCustomDisplayUnit(If(SubmergedPumpSurfaceType <> GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Pressure, GlobalDeclarations.piSectionHeadUnits, GlobalDeclarations.piPressureUnits), SubmergedPumpPressureUnits.Trim)
					Else
						ParamText = ParamText & "Submerged Pressure = Undefined"
					End If
					If CommonStrings.UnitsExist(SubmergedPumpDepthUnits) Then
						ParamText = ParamText & vbNewLine & "Submerged Depth = " & CommonStrings.ToSTR(SubmergedPumpDepth) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piSectionHeadUnits, SubmergedPumpDepthUnits.Trim)
					Else
						ParamText = ParamText & vbNewLine & "Submerged Depth = Undefined"
					End If
					If Output_Mod.IsHeatTransferModeled Then
						Dim ExpectedTemp As Boolean = (SubmergedPump And CommonStrings.UnitsExist(SubmergedPumpTemperatureUnits))
						If ExpectedTemp Then
							ParamText = ParamText & vbNewLine & "Submerged Temperature = " & CommonStrings.ToSTR(SubmergedPumpTemperature) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piTemperatureUnits, SubmergedPumpTemperatureUnits.Trim)
						Else
							ParamText = ParamText & vbNewLine & "Submerged Temperature = Undefined"
						End If
					End If
					Return ParamText
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdApiOverride
				
				' Dimensionless Analysis
				
			Case ModelDataParamUnits.mdPumpInertia
				' Inertia, rated speed and backwards rotation apply only to centrifugal pumps.
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL Then
					If CommonStrings.UnitsExist(InertiaUnits) Then
						Return CommonStrings.ToSTR(Inertia) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piMassMomentInertiaUnits, InertiaUnits.Trim)
					Else
						Return "Undefined"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdPumpRatedSpeed 'Transient Properties
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL Then
					' A rated speed of zero or below is treated as not entered.
					If RatedSpeed > 0 Then
						Return CommonStrings.ToSTR(RatedSpeed)
					Else
						Return "Undefined"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdAltSt_TransientCurve 'User Defined Curve for Steady-State
				' Transient Response or Transient Solver Tab
			Case ModelDataParamUnits.mdFourQuadrantType
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL Then
					' The same three four-quadrant transient models are tested here, in the
					' rated-condition row and in the steady-state row.
					If TransientModel = GlobalDeclarations.pumptransientmodelEnum.DSFourQuad OrElse TransientModel = GlobalDeclarations.pumptransientmodelEnum.SSWHFourQuad OrElse TransientModel = GlobalDeclarations.pumptransientmodelEnum.ThermalFourQuad Then
						If NumAngleIncr > 0 Then
							' Joins source, angle increment count and angle order. For example, 36
							' increments with FourQuadDataAngleType = 0 gives "<source>, 36,
							' v/alpha".
							Return Pump_Mod.GetPumpFourQuadText(FourQuadSource, False) _
							& ", " & CommonStrings.ToSTR(NumAngleIncr) _
							& ", " & If(FourQuadDataAngleType <> 0, "alpha/v", "v/alpha")
						Else
							Return "N/A"
						End If
					Else
						Return "N/A"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdAllowBackwardsRot
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL Then
					If BackwardsRotationAllowed Then
						Return "Yes"
					Else
						Return "No"
					End If
				Else
					Return "N/A"
				End If
				
			Case ModelDataParamUnits.mdUserPumpCH
				' A negative user coefficient means not set. Zero is a valid value and is shown.
				' The CQ and CE rows follow the same rule.
				If UserPumpCH < 0 Then
					Return "N/A"
				Else
					Return CommonStrings.ToSTR(UserPumpCH)
				End If
			Case ModelDataParamUnits.mdUserPumpCQ
				If UserPumpCQ < 0 Then
					Return "N/A"
				Else
					Return CommonStrings.ToSTR(UserPumpCQ)
				End If
			Case ModelDataParamUnits.mdUserPumpCE
				If UserPumpCE < 0 Then
					Return "N/A"
				Else
					Return CommonStrings.ToSTR(UserPumpCE)
				End If
			Case ModelDataParamUnits.mdRatedCond 'Rated Condition for Dynamic calc
				' The rated-condition text is produced only for centrifugal pumps on a
				' four-quadrant model.
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL Then
					If TransientModel = GlobalDeclarations.pumptransientmodelEnum.DSFourQuad OrElse TransientModel = GlobalDeclarations.pumptransientmodelEnum.SSWHFourQuad OrElse TransientModel = GlobalDeclarations.pumptransientmodelEnum.ThermalFourQuad Then
						Return Pump_Mod.GetSteadyStatePumpCurveText(FourQuadRatedConditions)
					Else
						Return "N/A"
					End If
				Else
					Return "N/A"
				End If
				' Other
				
			Case ModelDataParamUnits.mdTransientNPSHMultiplier
				
			Case ModelDataParamUnits.mdHeatingValue
				
			Case ModelDataParamUnits.mdopRateFromOp
				
				
			Case ModelDataParamUnits.mdpumpPORlimits
				' Without a selected configuration this row falls through and returns Nothing
				' rather than "N/A".
				If CurrentConfig > 0 Then
					With PumpConfig(CurrentConfig)
						Dim ParamText As String = ""
						' Unlisted source codes add no label. The limits part then starts with " -
						' " directly.
						Select Case .PORSourceType
							Case -1 : ParamText = ParamText & "Not Specified"
							Case 0 : ParamText = ParamText & "User Specified"
							Case 1 : ParamText = ParamText & "HI 9.6.3: Ns<=4500"
							Case 2 : ParamText = ParamText & "HI 9.6.3: Ns>4500 and Ns<=7000"
							Case 3 : ParamText = ParamText & "HI 9.6.3: Ns>7000 and Ns<=10000"
							Case 4 : ParamText = ParamText & "HI 9.6.3: Ns>10000"
							Case 610 : ParamText = ParamText & "API 610"
						End Select
						' A source of -1 shows "Not Specified" alone. For example, code 0 with
						' limits 0.7 and 1.2 gives "User Specified - POR Lower = 0.7, POR Upper =
						' 1.2"; a limit of zero or below shows as "Undefined".
						If .PORSourceType >= 0 Then
							If .PORLower > 0 Then
								ParamText = ParamText & " - POR Lower = " & .PORLower.ToString & ", "
							Else
								ParamText = ParamText & " - POR Lower = Undefined, "
							End If
							If .PORUpper > 0 Then
								ParamText = ParamText & "POR Upper = " & .PORUpper.ToString
							Else
								ParamText = ParamText & "POR Upper = Undefined"
							End If
						End If
						Return ParamText
					End With
				End If
			Case ModelDataParamUnits.mdNominalSpeedGradient
				
			Case ModelDataParamUnits.mdVariableSpeedGradient
				
			Case ModelDataParamUnits.mdAORData
				' Builds one comma-separated line from the configuration's AOR flow units and four
				' limits. Each limit of zero or below becomes "Undefined".
				If CurrentConfig > 0 Then
					Dim ParamText As String = ""
					With PumpConfig(CurrentConfig)
						If CommonStrings.UnitsExist(.AORFlowUnits) Then
							' As with runout flow, the AOR flow unit family follows FlowType.
							ParamText = ParamText & "Flow Units = " & Units_Mod.GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), .AORFlowUnits.ToString) & ", "
						Else
							ParamText = ParamText & "Flow Units = Undefined, "
						End If
						If .AORLowFlowFullSpeed > 0 Then
							ParamText = ParamText & "Flow Speed = " & .AORLowFlowFullSpeed.ToString & ", "
						Else
							ParamText = ParamText & "Flow Speed = Undefined, "
						End If
						If .AORLowFlowMinSpeed > 0 Then
							ParamText = ParamText & "Low Flow Min Speed = " & .AORLowFlowMinSpeed.ToString & ", "
						Else
							ParamText = ParamText & "Low Flow Min Speed = Undefined, "
						End If
						If .AORHighFlowFullSpeed > 0 Then
							ParamText = ParamText & "Full Speed = " & .AORHighFlowFullSpeed.ToString & ", "
						Else
							ParamText = ParamText & "Full Speed = Undefined, "
						End If
						If .AORHighFlowMinSpeed > 0 Then
							ParamText = ParamText & "High Flow Min Speed = " & .AORHighFlowMinSpeed.ToString
						Else
							ParamText = ParamText & "High Flow Min Speed = Undefined"
						End If
					End With
					Return ParamText
				Else
					Return "N/A"
				End If
				
			Case ModelDataParamUnits.mdtransAnalysisType
				
			Case ModelDataParamUnits.mdMultipleConfigCurve
				
			Case ModelDataParamUnits.mdconfigName
				
			Case ModelDataParamUnits.mdconfigEnabled
				
			Case ModelDataParamUnits.mdconfigControl ' Control Tab Gradient Properties
				
			Case ModelDataParamUnits.mdMinPumpSpeed
				' The minimum speed is scaled by 100 and formatted with Single.ToString, not
				' ToSTR. For example, 0.5 displays "50".
				If MinPumpSpeed > 0 Then
					Dim thisSpeed As Single = MinPumpSpeed * 100
					Return thisSpeed.ToString
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdPipingGroup
				' CommonStrings.EmptyString decides whether a piping group name exists.
				If Not CommonStrings.EmptyString(PipingGroup) Then
					Return PipingGroup
				Else
					Return "N/A"
				End If
				
			Case ModelDataParamUnits.mdGCPumpCat
				' An unlisted category returns Nothing.
				Select Case PumpCategory
					Case GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL : Return "Centrifugal"
					Case GlobalDeclarations.PumpCategoryEnum.PositiveDisp : Return "Positive Displacement"
					Case GlobalDeclarations.PumpCategoryEnum.CENTRIFUGALBLEED : Return "Centrifugal, Interstage Bleed"
				End Select
			Case ModelDataParamUnits.mdGCPumpThermalJctUpstream
				' Junction numbers of zero or below mean no upstream junction. Otherwise the
				' number is prefixed with "J", so 12 shows "J12".
				If UpstreamJctForTakeoffCalcs <= 0 Then
					Return "N/A"
				Else
					Return "J" & CommonStrings.ToSTR(UpstreamJctForTakeoffCalcs)
				End If
				' Calculate Acceleration Head?
				
			Case ModelDataParamUnits.mdGCPumpCalcAccHead
				' Acceleration-head details apply only to positive-displacement pumps with the
				' calculation enabled. The text gives three lines: the C label with its value, the
				' K label with its value, and the speed in rpm.
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.PositiveDisp Then
					If CalcPDAccHead Then
						Dim PumpTypeParam As String = ""
						PumpTypeParam = PumpTypeParam & "Pump Type (C) = " & Junction_Mod.Get_PDAccHead_C_Text(PDAccHead_PumpType) & " (" & PDAccHead_C & ")"
						PumpTypeParam = PumpTypeParam & vbNewLine & "K = " & Junction_Mod.Get_PDAccHead_K_Text(PDAccHead_FluidType) & " (" & PDAccHead_K & ")"
						PumpTypeParam = PumpTypeParam & vbNewLine & "Speed = " & PDAccHead_SpeedRPM & "rpm"
						Return PumpTypeParam
					Else
						Return "N/A"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCompPumpSteadyState
				' Centrifugal pumps report whether the steady state uses the four-quadrant curve
				' or the standard curve.
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.CENTRIFUGAL Then
					If TransientModel = GlobalDeclarations.pumptransientmodelEnum.DSFourQuad OrElse TransientModel = GlobalDeclarations.pumptransientmodelEnum.SSWHFourQuad OrElse TransientModel = GlobalDeclarations.pumptransientmodelEnum.ThermalFourQuad Then
						Return "Four Quadrant Curve"
					Else
						Return "Standard Pump Curve"
					End If
				Else
					Return "N/A"
				End If
			Case ModelDataParamUnits.mdCompPumpTransientType
				' An empty or null transient-type text displays "N/A".
				Dim ctrlText As String = GetTransientTypeText()
				If String.IsNullOrEmpty(ctrlText) Then 
					Return "N/A"
				Else
					Return ctrlText
				End If
			Case ModelDataParamUnits.mdGCThermalContribution
				
			Case ModelDataParamUnits.mdCCompRotType
				
			Case ModelDataParamUnits.mdGCPDPressureCompatibility
				
			Case ModelDataParamUnits.mdCCompDataYN
				
			Case ModelDataParamUnits.mdGCCompressibleVolPmp
				
			Case ModelDataParamUnits.mdCCompClear
				
			Case ModelDataParamUnits.mdCCompRodDia
				
			Case ModelDataParamUnits.mdCCompTempUsage
				
			Case ModelDataParamUnits.mdCCompIsntSht
				' POSITIVEDISP and PositiveDisp name the same member, because Visual Basic
				' identifiers ignore case.
				If PumpCategory = GlobalDeclarations.PumpCategoryEnum.POSITIVEDISP Then
					Dim ParamList As String = ""
					Select Case PD_FlowrateType
						Case pdFlowTypeSteady : ParamList = ParamList & "Steady"
						Case pdFlowTypePeriodicSimple : ParamList = ParamList & "Periodic (simple)"
						Case pdFlowTypeDetailed : ParamList = ParamList & "Periodic (detailed)"
					End Select
					' Steady flow needs no periodic data, so it returns after the flow type label.
					' Periodic types add head count and speed, and only the detailed type adds
					' bore, stroke and rod length.
					If PD_FlowrateType = pdFlowTypeSteady Then Return ParamList
					'Otherwise, add the periodic data
					ParamList = ParamList & vbNewLine & "Number of Heads = " & PD_NumHeads
					ParamList = ParamList & vbNewLine & "Speed = " & PD_SpeedRPM & " rpm"
					If PD_FlowrateType = pdFlowTypeDetailed Then
						ParamList = ParamList & vbNewLine & "Bore = " & PD_Bore & " " & Units_Mod.GetCustomDisplayUnit(piSectionHeadUnits, PD_BoreUnits)
						ParamList = ParamList & vbNewLine & "Stroke = " & PD_Stroke & " " & Units_Mod.GetCustomDisplayUnit(piSectionHeadUnits, PD_StrokeUnits)
						ParamList = ParamList & vbNewLine & "Rod Length = " & PD_RodLength & " " & Units_Mod.GetCustomDisplayUnit(piSectionHeadUnits, PD_RodLengthUnits)
					End If
					Return ParamList
				Else
					Return "N/A"
				End If
				
			Case ModelDataParamUnits.mdPressTserverconds
				
				
			Case ModelDataParamUnits.mdPressTdirectconds
				' Reference inlet conditions apply only to the RS pressure type. A
				' RefInletConditionsType other than ISO or user-specified returns Nothing.
				If PressureType = GlobalDeclarations.PressTypeEnum.RS Then
					Select Case RefInletConditionsType
						Case GlobalDeclarations.refInletConditionsEnum.ISO
							' The ISO numbers are fixed literals. Only their unit labels pass
							' through GetCustomDisplayUnit.
							Return "Pressure = 14.7 " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piPressureUnits, "psia") & vbNewLine & "Temperature = 59 " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piTemperatureUnits, "deg F")
						Case GlobalDeclarations.refInletConditionsEnum.UserSpecified
							Return "Pressure = " & RefInletPressure.ToString & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piPressureUnits, RefInletPressureUnits) & vbNewLine & "Temperature = " & RefInletTemperature.ToString & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.piTemperatureUnits, RefInletTemperatureUnits)
					End Select
				Else
					Return "Pressure = N/A" & vbNewLine & "Temperature = N/A"
				End If
				
			Case ModelDataParamUnits.mdpumpDutySpecDPDG
				
			Case ModelDataParamUnits.mdpumpAutoAnyHpCurveMGT
				
			Case ModelDataParamUnits.mdpumpGen2Gen
				
			Case ModelDataParamUnits.AddVapPressToCavInception
				
				
				
			Case ModelDataParamUnits.mdPDPulsationFormat
				
			Case ModelDataParamUnits.mdPDPulsationHead
				
			Case ModelDataParamUnits.mdPDPulsationFlow
				
			Case ModelDataParamUnits.mdPDPulsationSpeed
				
			Case ModelDataParamUnits.mdPDPulsationVapPress
				
			Case ModelDataParamUnits.mdPDPulsationSpGr
				
			Case ModelDataParamUnits.mdPDNumHeads
				
				
			Case ModelDataParamUnits.mdPDBore
				' This row tests PumpType, not PumpCategory, for positive displacement. It builds
				' one line per cylinder property.
				If PumpType = GlobalDeclarations.PumpTypeEnum.POSITIVEDISP Then
					Dim ParamList As String = ""
					' Single acting is shown as the negation of the double-acting flag. The rod
					' diameter and crank-end clearance lines read "N/A" for single-acting
					' cylinders.
					ParamList = ParamList & "Is Single Acting = " & (Not PD_CylindersAreDoubleActing).ToString & vbNewLine
					ParamList = ParamList & "Cylinder Arrangement = " & PD_CylinderArrangementText(PD_CylinderArrangement) & vbNewLine
					ParamList = ParamList & "Number of Cylinders = " & PD_NumHeads & vbNewLine
					ParamList = ParamList & "Operating Speed = " & PD_SpeedRPM & " rpm" & vbNewLine
					ParamList = ParamList & "Bore = " & PD_Bore & " " & Units_Mod.GetCustomDisplayUnit(piSectionHeadUnits, PD_BoreUnits) & vbNewLine
					ParamList = ParamList & "Stroke = " & PD_Stroke & " " & Units_Mod.GetCustomDisplayUnit(piSectionHeadUnits, PD_StrokeUnits) & vbNewLine
					ParamList = ParamList & "Rod Length = " & PD_RodLength & " " & Units_Mod.GetCustomDisplayUnit(piSectionHeadUnits, PD_RodLengthUnits) & vbNewLine
					If PD_CylindersAreDoubleActing Then
						ParamList = ParamList & "Rod Diameter = " & PD_RodDiameter & " " & Units_Mod.GetCustomDisplayUnit(piSizeUnits, PD_RodDiameterUnits) & vbNewLine
					Else
						ParamList = ParamList & "Rod Diameter = N/A" & vbNewLine
					End If
					ParamList = ParamList & "Cylinder Clearance = " & PD_ClearanceVolume & " " & Units_Mod.GetCustomDisplayUnit(piVolumeUnits, PD_ClearanceVolumeUnits) & vbNewLine
					If PD_CylindersAreDoubleActing Then
						ParamList = ParamList & "Crank End Clearance = " & PD_CrankEndClearanceVolume & " " & Units_Mod.GetCustomDisplayUnit(piVolumeUnits, PD_CrankEndClearanceVolumeUnits) & vbNewLine
					Else
						ParamList = ParamList & "Crank End Clearance = N/A" & vbNewLine
					End If
					' The pressure ratio is taken from DesignFlowHead, the same field shown by the
					' design flow/head row.
					ParamList = ParamList & "Pressure Ratio = " & DesignFlowHead & vbNewLine
					ParamList = ParamList & "Crankshaft Phase Shift = " & PD_InitialCrankAngleOffset & " degrees" & vbNewLine
					' Each valve line shows its opening and closing crank angles as "open/close
					' degrees".
					ParamList = ParamList & "Suction Crank Angle = " & SuctionValve_OpeningAngle & "/" & SuctionValve_ClosingAngle & " degrees" & vbNewLine
					ParamList = ParamList & "Discharge Crank Angle = " & DischargeValve_OpeningAngle & "/" & DischargeValve_ClosingAngle & " degrees"
					Return ParamList
				Else
					Return "N/A"
				End If
			' Identifiers not handled above produce Nothing.
			Case Else
		End Select
		
	End Function
	
End Class
