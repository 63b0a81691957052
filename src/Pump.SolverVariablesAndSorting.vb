Option Strict Off
Option Explicit On
Partial Friend Class Pump
	
	'Output variables
	
	'Used to be in unput file:
	'7/21/00 new variable
	'10-28-98 added new variable
	
	'Used to be in unput file (end):
	
	'new variables, pd pumps
	'computation related to changing user defined numbers to solver variables
	
    ''' <summary>
    ''' Copies user inputs into the solver fields, converting lengths to feet and flows to solver
    ''' units. ForceUpdate True recalculates everything; False skips values driven by the parent
    ''' junction's GSC variables.
    ''' </summary>
    Public Sub InitializeSolverVariables(Optional ByRef ForceUpdate As Boolean = True)
        'sets solver arrays to user defined values after converting the user defined values
        'to the correct units (usually feet)
        Dim tmpVal As Single
        Dim CalcSpeed As Boolean
        Dim CalcImpellerRatio As Boolean
        Dim CalcFlow As Boolean
        Dim CalcCWSpeed As Boolean
        Dim CalcCWFlow As Boolean
        Dim CalcCCPFlag As Boolean   'when true indicates we have to calculate the impeller ratio and the impeller size
        Dim SlurryFM_Type As Integer
        Dim ParentJctComp As JunctionCommon

        With Me
            ' Nothing is prepared while loading or when the pump has no parent junction (index 0
            ' or less).
            If LoadFlag Or ParentJctIndex <= 0 Then Exit Sub 'make sure flow-head curve was created properly

            If ForceUpdate Then
                CalcSpeed = True
                CalcCCPFlag = True
                CalcFlow = True
                CalcCWSpeed = True
                CalcCWFlow = True
                CalcImpellerRatio = True
            Else
                ' With ForceUpdate False, any value the parent junction drives through a GSC
                ' variable of that type is left alone, so what is already in the solver field is
                ' not overwritten by the user input.
                ParentJctComp = JctObj(ParentJctIndex)
#Disable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
                CalcSpeed = Not ParentJctComp.IsGSCVariableTypeUsed(gsVarSpeed)
                CalcCCPFlag = Not ParentJctComp.IsGSCVariableTypeUsed(gsVarControlValue)
#Disable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
                CalcCWSpeed = Not ParentJctComp.IsGSCVariableTypeUsed(gsVarPumpSpeedRPM)
#Disable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
                CalcImpellerRatio = Not ParentJctComp.IsGSCVariableTypeUsed(gsVarImpellerRatio)
#Disable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
                CalcFlow = Not ParentJctComp.IsGSCVariableTypeUsed(gsVarPumpFlow)
#Disable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
                CalcCWFlow = Not ParentJctComp.IsGSCVariableTypeUsed(gsVarPressureRise)
                ParentJctComp = Nothing
            End If

            ' A negative Speed marks it as unused; the solver then gets 1.
            If CalcSpeed Then
                If .Speed >= 0 Then
                    .SpeedSolver = .Speed
                Else
                    'Flag the variable as not used
                    .SpeedSolver = 1
                End If
            End If

            ' Defaults are ratio 1 and size -1, meaning no impeller size given. Only fixed-speed
            ' pumps replace them, and a size needs a current config to supply the units.
            If CalcImpellerRatio Then
                .ImpellerRatioSolver = 1
                .ImpellerSizeSolver = -1 ' Reset. Default to a negative value
                If .PumpType = modConstants.PumpTypeEnum.GlobalFixedSpeed Then
                    Select Case .ImpellerVariationType
                        Case modConstants.PumpImpellerVariations.ImpellerRatio
                            .ImpellerRatioSolver = .ImpellerRatio
                        Case modConstants.PumpImpellerVariations.ImpellerSize
                            If CurrentConfig >= 1 Then
                                ' Uses PC Pump Curve Wizard Native Units
                                .ImpellerSizeSolver = .ImpellerSize * Convert_To_Feet(.PumpConfig(CurrentConfig).ImpellerDiaUnits)
                            End If
                    End Select
                End If
            End If

            'set slurry derate impeller size solver variable
            If .SlurryDerateMethod >= 1 Then
                'set default value to "Not Used"
                Me.SlurryDerateImpellerSizeSolver = -1
                ' Link 0 derives the size from the pump's own impeller: the solver impeller size
                ' when one was set, else ratio times the current config's diameter, else that
                ' diameter alone. E.g. ratio 0.9 and a 12 in impeller give 10.8 in, stored in
                ' feet. This must run after the impeller block because it reads ImpellerSizeSolver
                ' and ImpellerRatioSolver; when CalcImpellerRatio is False those keep the values
                ' from an earlier run.
                If Me.SlurryDerateImpellerLink = 0 Then
                    If Me.CurrentConfig >= 1 Then 'if there is a valid impeller
                        ' Uses PC Pump Curve Wizard Native Units
                        If Me.ImpellerSizeSolver > 0 Then 'if there is variability in impeller size use the solver impeller size
                            Me.SlurryDerateImpellerSizeSolver = Me.ImpellerSizeSolver
                        ElseIf Me.ImpellerRatioSolver > 0 And UnitsExist(Me.PumpConfig(Me.CurrentConfig).ImpellerDiaUnits) Then
                            ' If Me.ImpellerSize has a value or is fixed then use the Me.ImpellerSizeUnits
                            ' otherwise use the impeller size for configuration 1
                            Me.SlurryDerateImpellerSizeSolver = Me.ImpellerRatioSolver * Me.PumpConfig(Me.CurrentConfig).ImpellerDia * Convert_To_Feet(Me.PumpConfig(Me.CurrentConfig).ImpellerDiaUnits)
                        Else
                            If UnitsExist(Me.PumpConfig(Me.CurrentConfig).ImpellerDiaUnits) Then
                                Me.SlurryDerateImpellerSizeSolver = Me.PumpConfig(Me.CurrentConfig).ImpellerDia * Convert_To_Feet(Me.PumpConfig(Me.CurrentConfig).ImpellerDiaUnits)
                            End If
                        End If
                    End If
                Else
                    ' A linked size uses the user's slurry impeller size; without units it stays
                    ' -1.
                    If UnitsExist(Me.SlurryDerateImpellerSizeUnits) Then
                        Me.SlurryDerateImpellerSizeSolver = Me.SlurryDerateImpellerSize * Convert_To_Feet(Me.SlurryDerateImpellerSizeUnits)
                    End If
                End If 'end of self sized slurry derating
            End If


            '11/20/98
            If CalcFlow Then
                ' PumpFlowSolver starts at 0 and stays there for pump types that do not set it
                ' below.
                .PumpFlowSolver = 0 'Initial value
                If .PD_FlowrateType = FlowrateTypeCalculated Then
                    If UnitsExist(.PD_BoreUnits) Then
                        .PD_BoreFeet = .PD_Bore * Convert_To_Feet(.PD_BoreUnits)
                    End If
                    If UnitsExist(.PD_StrokeUnits) Then
                        .PD_StrokeFeet = .PD_Stroke * Convert_To_Feet(.PD_StrokeUnits)
                    End If
                    If UnitsExist(.PD_RodLengthUnits) Then
                        .PD_RodLengthFeet = .PD_RodLength * Convert_To_Feet(.PD_RodLengthUnits)
                    End If
                    ' Only with all three dimensions positive; otherwise DesignFlowHead keeps the
                    ' user value. A dimension whose units are missing keeps its previous feet
                    ' value.
                    If .PD_BoreFeet > 0 And .PD_StrokeFeet > 0 And .PD_RodLengthFeet > 0 Then
                        If UnitsExist(.DesignFlowHeadUnits) Then
                            ' The calculated PD flow overwrites the user's DesignFlowHead. The
                            ' result is handled as ft³/s: converted to the display units for
                            ' volume-flow pumps, or multiplied by water density for mass-flow
                            ' pumps.
                            .DesignFlowHead = Pump_Mod.GetAveragePDPumpFlow(.PD_NumHeads, .PD_BoreFeet, .PD_StrokeFeet, .PD_RodLengthFeet, .PD_SpeedRPM, 1.0!)
                            Select Case .PumpType
                                Case GPMPump
                                    .DesignFlowHead = .DesignFlowHead * Convert_From_CFS(.DesignFlowHeadUnits)
                                Case MassFlowPump
                                    tmpVal = .getDensity(0) 'gets the water density
                                    If tmpVal > 0 And UnitsExist(.DesignFlowHeadUnits) Then
                                        .DesignFlowHead = .DesignFlowHead * tmpVal * Convert_from_lbm_s(.DesignFlowHeadUnits)
                                    End If
                            End Select
                        End If
                    End If
                End If
            End If


            'Set solver pump control flow variable
            With Me
                Select Case .PumpType
                    Case modConstants.PumpTypeEnum.GlobalFixedSpeed
                        'CalcCCPFlag is used to control the interpolation of the gas and
                        '   the liquid tables
                        If CalcCCPFlag Then
                            ' Control 0 means no control point; 1 and 2 are flows; 3 to 6 are
                            ' pressures, copied as given.
                            Select Case .ControlType
                                Case 0
                                    .ControlValueSolver = 0
                                Case 1, 2 'GPM, lbm/s
                                    'get the solver value of the control flow
                                    .ControlValueSolver = .PumpControlFlow
                                    tmpVal = .getDensity(0) 'gets the water density
                                    ' If density is not positive or units are missing, the control
                                    ' flow is passed on unscaled.
                                    If tmpVal > 0 And UnitsExist(.ControlUnits) Then
                                        'Convert the units of the control flow
                                        If .ControlType = 1 Then 'GPM
                                            ' The last argument picks the slurry multiplier for
                                            ' volume flow (0) or mass flow (1), taken for the
                                            ' junction's first pipe.
                                            .SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(.ParentJctIndex, JctObj(.ParentJctIndex).PipeIndex(1), .SlurryFlowType, 0)
                                        ElseIf .ControlType = 2 Then
                                            .SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(.ParentJctIndex, JctObj(.ParentJctIndex).PipeIndex(1), .SlurryFlowType, 1)
                                        End If
                                        .ControlValueSolver = .ControlValueSolver * .SlurryFlowMultiplier
                                    End If
                                Case 3, 4, 5, 6 ' inlet suction, discharge dynamic, inlet surface or HLG
                                    .ControlValueSolver = .PumpControlPressure
                            End Select
                        End If
                End Select
            End With

            Select Case .PumpType
                Case GPMPump
                    If CalcFlow Then
                        tmpVal = .getDensity(0) 'gets the water density
                        If tmpVal > 0 And UnitsExist(.DesignFlowHeadUnits) Then
                            ' Volume flow times density, scaled by parallel pumps and the slurry
                            ' multiplier. E.g. 2 ft³/s, a density of 62.4 and 2 pumps give 249.6
                            ' before the multiplier. With no positive density or no units
                            ' PumpFlowSolver stays 0.
                            .PumpFlowSolver = .DesignFlowHead * Convert_To_CFS(.DesignFlowHeadUnits) * tmpVal * .NumberParallelPumps
                            .SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(.ParentJctIndex, JctObj(.ParentJctIndex).PipeIndex(1), .SlurryFlowType, 0)
                            .PumpFlowSolver = .PumpFlowSolver * .SlurryFlowMultiplier
                            .DesignFlowHead = .DesignFlowHead
                        End If
                    End If


                Case MassFlowPump
                    'A typical use of this code is when the user enters the mass flow
                    ' rate in lbm/s = lbm/ft/ft2/s = g/cm/cm2/s
                    If CalcFlow Then
                        If UnitsExist(.DesignFlowHeadUnits) Then
                            ' Mass flow needs no density; only the parallel count and the slurry
                            ' multiplier scale it.
                            .PumpFlowSolver = .DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits) * .NumberParallelPumps
                            .SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(.ParentJctIndex, JctObj(.ParentJctIndex).PipeIndex(1), .SlurryFlowType, 1)
                            .PumpFlowSolver = .PumpFlowSolver * .SlurryFlowMultiplier
                        End If
                    End If

                Case GlobalFixedChargeDynamic
                    'Nothing is required now in terms of the PumpFlowSolver,SG. 3/1/99
                Case GlobalFixedChargeCentrifugal
                    'In this case the design flow and head is no longer needed nor a solver array for the pump
                    'If the user chooses single PCC then there is no need to read this information
                    ' and the constant speed (constant pressure rise) lines either
                    ' of the dynamic pump curve is the pump curve for a particular speed.
                    ' The user can also chooses series/parallel equivalents
                Case PressureDifferenceDynamicFlow, PressureDifferenceCentrifugalDynamicFlow
                    ' Head is multiplied by the pumps in series, e.g. 50 per pump and 3 pumps give
                    ' 150.
                    If CalcFlow Then
                        'CAUTION...THE FOLLOWING LINE ASSUMES NO DIFFERENTIAL ACROSS MULTIPLE PD PUMPS!
                        .PressureRiseSolver = .DesignFlowHead * .NumberSeriesPumps
                    End If
            End Select


            '9/21/2000
            'when constant pressure pumps are coupled to generators we want to remove the specifification of
            ' the parameter Molecular weight ratio therefor I manually set the flag variable
            If .PumpCategory = 4 Then .PAT_CoupledToGenerator = True

            ' Without efficiency units the solver gets the special output flag for efficiency
            ' instead of a decimal.
            If UnitsExist(Me.NominalEfficiencyUnits) Then
                Me.NominalEfficiencyDecimal = .NominalEfficiency * Convert_To_Decimal(Me.NominalEfficiencyUnits)
            Else
                'Set the Solver value equal to the appropriate default special flag
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' is not allowed.
#Disable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
                Me.NominalEfficiencyDecimal = GetSpecialOutputFlags(soEfficiency, False)
#Enable Warning BC42016 ' Conversion from 'Boolean' to Integer is not allowed.
#Enable Warning BC42016 ' Conversion from 'Double' to 'Single' is not allowed.
            End If
        End With

    End Sub
	
	''' <summary>
	''' Keeps the current config by remembering its RPM and diameter. Result: RPM ascending, and
	''' within equal RPM diameter descending. Each config is re-added and its raw data file
	''' re-registered for the current scenario.
	''' </summary>
	Public Sub SortConfigsByImpeller()
		
		'PURPOSE: Sorts the configurations by impeller dia then RPM and updates CurrentConfig
		'NOTE -
		'This is an alternative way to determine which config to use when the FamilyName given
		'  is not found in the pump curve file.  In this case, the current config will stay at
		'  its current number (after being incremented in the CStationBase object's ChangeJctPumpSpeedRPM routine)
		'  unless the Speed being passed is higher than the maximum speed, in which case the case
		'  becomes the highest speed case only if the resulting speed is equal to or higher than the
		'  Min_Pump_Ratio specified.
		'In this implementation, the solver changes the speed before determing which case to select.
		
		
		Dim ToUseIndex As Integer 'Current config index that matchess diameter and rpm being searched for
		Dim UseRPM As Single 'RPM to search for
		Dim UseDia As Single 'Impeller to search for
		Dim Temp_RPM() As Single
		Dim Temp_Dia() As Single
		Dim ConfigIndex() As Integer
		Dim NumChanged As Boolean
		Dim idx As Integer
		Dim NumConfigs2 As Integer

		With Me
			If EXE_Mode Then
				' In EXE_Mode a failing step is skipped and the routine carries on.
				On Error Resume Next
			End If
			' Nothing to sort with one or no config, or with no current config.
			If .NumConfigs <= 1 Or .CurrentConfig = 0 Then Exit Sub 'No need to sort
			' Count taken before ClearConfigs so the rebuild loop does not depend on the count
			' while configs are re-added.
			NumConfigs2 = .NumConfigs
			'if flag fond then change pump number
			UseRPM = ToSTR(.PumpConfig(.CurrentConfig).RPM)
			UseDia = ToSTR(.PumpConfig(.CurrentConfig).impellerdia)
			ReDim Temp_RPM(.NumConfigs)
			ReDim Temp_Dia(.NumConfigs)
			ReDim ConfigIndex(.NumConfigs)
			' This local array shadows the field of the same name and holds the configs in sorted
			' order while the list is cleared and rebuilt.
			Dim mvarPumpConfig() As PumpConfig
			For idx = 1 To .NumConfigs
				ConfigIndex(idx) = idx
				With .PumpConfig(idx)
					Temp_RPM(idx) = .RPM
					If UnitsExist(.impellerdiaunits) Then
						' Diameters are compared in feet so configs entered in different units
						' sort together; without units the raw value is used.
						.ImpellerDiaSolver = .impellerdia * Convert_To_Feet(.ImpellerDiaUnits)
					Else
						.ImpellerDiaSolver = .impellerdia
					End If
					Temp_Dia(idx) = .ImpellerDiaSolver
				End With
			Next idx
			Call SortSingleArrayWithIntegerDescending(Temp_Dia, ConfigIndex, .NumConfigs)
			'first sort by rpm
			Do
				' Bubble pass on RPM, ascending. A swap happens only on a strictly higher RPM, so
				' configs with equal RPM keep the descending-diameter order from the sort above.
				NumChanged = False
				For idx = 1 To .NumConfigs - 1
					If .PumpConfig(ConfigIndex(idx)).RPM > .PumpConfig(ConfigIndex(idx + 1)).RPM Then
						NumChanged = True
						Call SwapIntegers(ConfigIndex(idx), ConfigIndex(idx + 1))
						Call SwapSingle(Temp_Dia(idx), Temp_Dia(idx + 1))
					End If
				Next idx
			Loop Until Not NumChanged
			'store the current sorted pump configuartion
			ReDim mvarPumpConfig(.NumConfigs)
			For idx = 1 To .NumConfigs
				mvarPumpConfig(idx) = .PumpConfig(ConfigIndex(idx))
			Next idx
			'Remove every pump config
			Call .ClearConfigs()
			For idx = 1 To NumConfigs2
				'Set the current sorted pump configuartion to its correct place
				Call .AddPumpConfig()
				' The leading dot reaches the class field through Me; the bare mvarPumpConfig on
				' the right is the local copy declared above, which shadows the field.
				.mvarPumpConfig(idx) = mvarPumpConfig(idx)
        ' References are re-added only for configs with a raw data file and a junction with a
        ' positive number; the absolute index lets a negative ParentJctIndex still find its
        ' junction.
        If Not EmptyString(mvarPumpConfig(idx).RawDataFileName) And JctObj(Math.Abs(.ParentJctIndex)).Number > 0 Then
	        Call RawDataManager.AddRawDataReference(mvarPumpConfig(idx).RawDataFileName, JctObj(Math.Abs(.ParentJctIndex)).Number, ScenarioMgr.CurrentNumber, 1)
        End If
      Next
			'Clean up stored configs.
			For idx = .NumConfigs To 1 Step -1
				mvarPumpConfig(idx) = Nothing
			Next idx
			' Finds the config that was current before sorting by its raw diameter and RPM. If
			' none matches, CurrentConfig keeps its old number, which may now point at a different
			' config.
			For ToUseIndex = 1 To .NumConfigs
				With .PumpConfig(ToUseIndex)
					If .impellerdia = UseDia And .RPM = UseRPM Then
						'Keep going through cases until we get a case that matches the search
						Me.CurrentConfig = ToUseIndex
						Exit For
					End If
				End With
			Next ToUseIndex
		End With
		
	End Sub
	
	''' <summary>
	''' Orders by RPM alone with the descending helper, the reverse direction of
	''' SortConfigsByImpeller; diameter plays no part. The current config is found again by RPM, so
	''' with several configs at that RPM the first in the new order wins.
	''' </summary>
	Public Sub SortConfigsBySpeed()
		
		'PURPOSE: Sorts the configurations by impeller dia then RPM and updates CurrentConfig
		'NOTE -
		'This is an alternative way to determine which config to use when the FamilyName given
		'  is not found in the pump curve file.  In this case, the current config will stay at
		'  its current number (after being incremented in the CStationBase object's ChangeJctPumpSpeedRPM routine)
		'  unless the Speed being passed is higher than the maximum speed, in which case the case
		'  becomes the highest speed case only if the resulting speed is equal to or higher than the
		'  Min_Pump_Ratio specified.
		'In this implementation, the solver changes the speed before determing which case to select.
		
		
		Dim ToUseIndex As Integer 'Current config index that matchess diameter and rpm being searched for
		Dim UseRPM As Single 'RPM to search for
		Dim NumChanged As Boolean
		Dim Temp_RPM() As Single
		Dim idx As Integer
		Dim NumConfigs2 As Integer
		Dim ConfigIndex() As Integer
		With Me
			If EXE_Mode Then
				On Error Resume Next
			End If
			If .NumConfigs <= 1 Or .CurrentConfig = 0 Then Exit Sub 'No need to sort
			ReDim Temp_RPM(.NumConfigs)
			ReDim ConfigIndex(.NumConfigs)
			Dim mvarPumpConfig() As PumpConfig
			ReDim mvarPumpConfig(.NumConfigs)
			NumConfigs2 = .NumConfigs
			'if flag fond then change pump number
			UseRPM = ToSTR(.PumpConfig(.CurrentConfig).RPM)
			For idx = 1 To .NumConfigs
				ConfigIndex(idx) = idx
				Temp_RPM(idx) = .PumpConfig(idx).RPM
			Next idx
			Call SortSingleArrayWithIntegerDescending(Temp_RPM, ConfigIndex, .NumConfigs)
			'store the current sorted pump configuartion
			For idx = 1 To .NumConfigs
				mvarPumpConfig(idx) = .PumpConfig(ConfigIndex(idx))
			Next idx
			'Remove every pump config
			Call .ClearConfigs()
			For idx = 1 To NumConfigs2
				'Set the current sorted pump configuartion to its correct place
				Call .AddPumpConfig()
				' Same field and local shadowing as in SortConfigsByImpeller.
				.mvarPumpConfig(idx) = mvarPumpConfig(idx)
        If Not EmptyString(mvarPumpConfig(idx).RawDataFileName) And JctObj(Math.Abs(.ParentJctIndex)).Number > 0 Then
	        Call RawDataManager.AddRawDataReference(mvarPumpConfig(idx).RawDataFileName, JctObj(Math.Abs(.ParentJctIndex)).Number, ScenarioMgr.CurrentNumber, 1)
        End If
			Next idx
			For ToUseIndex = 1 To .NumConfigs
				If .PumpConfig(ToUseIndex).RPM = UseRPM Then
					'Keep going through cases until we get a case that matches the search
					.CurrentConfig = ToUseIndex
					Exit For
				End If
			Next ToUseIndex
		End With
		
	End Sub
	
	''' <summary>
	''' Cases edit a working copy and write it back only after ChangeSingleValue or
	''' ChangeIntegerValue succeeds and the range checks pass, so a rejected change leaves the pump
	''' as it was. ParamConflict means the pump is not set up for that parameter; ParamValueInvalid
	''' means the value or mode was refused.
	''' </summary>
	Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ChangeObjErrorEnum
		
		'PURPOSE: This function will handle all chandes for Simulation objects
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		Dim WorkingSingle As Single
		Dim WorkingInt As Integer
		Dim TempConfig As PumpConfig
		
		With Me
			'Assume there will be no error
			ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
			Select Case PrameterID
									
				' Only slurry flow types 0, 1 and 2 pass.
				Case ChangeParamsEnum.prmPipeSpecialCond 'This is the slurry flow type (0 = throughput based on solids concentration; 1 = total load)
					WorkingInt = NewIntParam
					Select Case WorkingInt
						Case 0, 1, 2
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
						Case Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
					End Select
					
				Case ChangeParamsEnum.prmPipeOptLevel
					' -1 is a special flag in OptimizeFlag, and then no change is taken. Only
					' levels 0, 2 and 3 are stored.
					If Not .OptimizeFlag = -1 Then 'Was over-written with special flag...
						WorkingInt = .OptimizeFlag
						Call ChangeIntegerValue(ChangeCode, NewIntParam, WorkingInt, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							Select Case WorkingInt
								Case 0, 2, 3
									.OptimizeFlag = WorkingInt
								Case Else
									ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End Select
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
					
				Case ChangeParamsEnum.prmJctPumpSpeed
					' Speed can only be scripted on fixed-speed pumps without a control point. The
					' previous value is recorded before the change, even if it is later rejected.
					If .PumpType = GlobalFixedSpeed And .ControlType = 0 Then
						'Save previous value
						If Not SetInfo Is Nothing Then
							'UPGRADE_WARNING: Couldn't resolve default property of object SetInfo.ParamPreviousValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							SetInfo.ParamPreviousValue = .Speed
						End If
						WorkingSingle = .Speed
						If ChangeCode = ChangeCodeEnum.chngSetEqualTo Or ChangeCode = ChangeCodeEnum.chngAddValue Then
							' For set-equal and add, the script gives speed as a percent, so 90
							' becomes 0.9 before it is applied. NewSingleParam is ByRef, so the
							' caller's variable also ends up divided.
							NewSingleParam = NewSingleParam / 100
						End If
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							' Zero or negative speed is refused.
							If WorkingSingle > 0 Then
								.Speed = WorkingSingle
								If Not SetInfo Is Nothing Then
									'UPGRADE_WARNING: Couldn't resolve default property of object SetInfo.ParamInfo.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
									SetInfo.ParamInfo.Value = CStr(.Speed)
								End If
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
					
				Case ChangeParamsEnum.prmJctPumpFlow
					If .PumpType = GPMPump Or .PumpType = MassFlowPump Then
						WorkingSingle = .DesignFlowHead
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.DesignFlowHead = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
					
				Case ChangeParamsEnum.prmJctPumpControlPoint
					' Only pump type 0 with a control type set has a control point.
					If .PumpType = 0 And .ControlType > 0 Then 'not used by constant pressure pumps
						WorkingSingle = .ControlValue
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.ControlValue = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
					
				Case ChangeParamsEnum.prmJctPumpChkVlvDeltaHeadReopen
					If .IntegralCheckValve Then
						WorkingSingle = .DeltaPressure
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							' No range check here; zero or negative values are stored.
							.DeltaPressure = WorkingSingle
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpChkVlvVelToClose
					' Units are updated before the check valve test, so they change even when the
					' request is rejected as a conflict. Nothing or "None" keeps the existing
					' units, falling back to solver velocity units when there are none.
					If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
						If Not UnitsExist(.CloseVelocityUnits) Then
							.CloseVelocityUnits = SolverUnits(SolverVelocity)
						End If
					Else
						.CloseVelocityUnits = NewUnitsParam
					End If
					If .IntegralCheckValve Then
						WorkingSingle = .CloseVelocity
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							.CloseVelocity = WorkingSingle
							' Refreshed after each accepted close velocity so ReverseFlowAllowed
							' (1 or 0) follows the configuration.
							.ReverseFlowAllowed = If(.ConfigurationAllowsBackflow(), 1, 0)
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpImpellerRatioPct
					If .ImpellerVariationType = PumpImpellerVariations.ImpellerRatio Then
						WorkingSingle = .ImpellerData * 100
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								' The script gives percent and the stored value is the ratio, e.g.
								' setting 95 stores 0.95.
								.ImpellerData = WorkingSingle / 100 'Stores actual direct ratio from PC's
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpPDNumHeads
					' Only positive displacement pumps with flowrate type 1 or 2 take this; heads
					' must be 1 to 10.
					If .PumpCategory = 1 Then 'positive displacement
						If .PD_FlowrateType = 1 Or .PD_FlowrateType = 2 Then
							WorkingInt = .PD_NumHeads
							Call ChangeIntegerValue(ChangeCode, NewIntParam, WorkingInt, ChangeJctSpecificParams)
							If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
								If WorkingInt <= 10 And WorkingInt >= 1 Then
									.PD_NumHeads = WorkingInt
								Else
									ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
								End If
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpPDOperatingSpeed
					If .PumpCategory = 1 Then 'positive displacement
						If .PD_FlowrateType = 1 Or .PD_FlowrateType = 2 Then
							WorkingSingle = .PD_SpeedRPM
							Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
							If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
								If WorkingSingle > 0 Then
									.PD_SpeedRPM = WorkingSingle
								Else
									ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
								End If
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpSpeedRPM
					' For other categories the request returns no error and the value is
					' unchanged.
					If .PumpCategory = 0 Then 'centrifugal
						WorkingSingle = .RatedPumpSpeedRPM
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.RatedPumpSpeedRPM = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						'if not centrifugal do not flag error for now
					End If
					
				Case ChangeParamsEnum.prmJctPumpSubmergedSuctionPress
					' SubmergedPump is -1 for a submerged pump. Suction pressure accepts any
					' value, including zero or negative.
					If .SubmergedPump = -1 And .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Pressure Then
						WorkingSingle = .SubmergedPumpPressure
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							.SubmergedPumpPressure = WorkingSingle
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpNominalEff
					If .PumpType = 1 Or .PumpType = 2 Then
						WorkingSingle = .NominalEfficiency
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.NominalEfficiency = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
					
				Case ChangeParamsEnum.prmJctPumpSurfacePressureHGL
					' Shares SubmergedPumpPressure with the suction pressure case; here the
					' surface type is not Pressure and the value must be positive.
					If .SubmergedPump = -1 And Not .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Pressure Then
						WorkingSingle = .SubmergedPumpPressure
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.SubmergedPumpPressure = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpLiquidDepth
					If .SubmergedPump = -1 And .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
						WorkingSingle = .SubmergedPumpDepth
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.SubmergedPumpDepth = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpSuctionTeperature
					' As with close velocity, units are set first even if the change is then
					' refused.
					If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
						If Not UnitsExist(.SubmergedPumpTemperatureUnits) Then
							.SubmergedPumpTemperatureUnits = SolverUnits(SolverTemperature)
						End If
					Else
						.SubmergedPumpTemperatureUnits = NewUnitsParam
					End If
					' Also needs heat transfer to be modeled, and the temperature must be
					' positive.
					If .SubmergedPump = -1 And .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.SurfaceConditions And IsHeatTransferModeled() Then
						WorkingSingle = .SubmergedPumpTemperature
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.SubmergedPumpTemperature = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
				Case ChangeParamsEnum.prmJctPumpPolyConst
					If .ThermalEffType = 1 Then
						WorkingSingle = .PolytropicConstant
						Call ChangeSingleValue(ChangeCode, NewSingleParam, WorkingSingle, ChangeJctSpecificParams)
						If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
							If WorkingSingle > 0 Then
								.PolytropicConstant = WorkingSingle
							Else
								ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Else
						ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
					End If
					
					
				' Unknown IDs are passed back so the caller can try its generic parameters.
				Case Else
					'Let the calling routine check the generic params if still no match
					ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
			End Select
		End With
		
	End Function
End Class
