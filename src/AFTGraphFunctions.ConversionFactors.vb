' Computes the multiplier, and for temperatures also an additive offset, that turns graph values
' held in the program's base units (feet, psia, lbm/s, cubic feet per second, ft/s and so on) into
' the units chosen for display. GetPumpSpeedLocal picks the speed for a pump junction, and
' GetPumpConversionFactors fills the flow and pressure factors of a pump-versus-system working
' record. The three transient routines and the profile routine map a numeric parameter ID, or an
' output parameter's unit type, to the matching converter. Factor and Offset are ByRef and are not
' written for IDs that match no case, so the caller's earlier values pass through unchanged.
Option Strict Off
Option Explicit On

Partial Module AFTGraphFunctions

	'*********************************************************************************************************
    Private Function GetPumpSpeedLocal(ByRef JctIndex As Integer, Optional ByRef ForceActualSpeed As Boolean = False) As Single
		
		' VB's Or and And evaluate both sides, so JctObj(JctIndex).JPump is read even when
		' ForceActualSpeed is True. A forced or controlling pump asks GetPumpSpeed for its speed.
		If ForceActualSpeed Or JctObj(JctIndex).JPump.IsPumpControlling Then
			GetPumpSpeedLocal = GetPumpSpeed(JctIndex, False)
        ElseIf JctObj(JctIndex).JPump.PumpType = 0 And JctObj(JctIndex).JPump.ControlType = 0 Then
            ' Only when PumpType and ControlType are both 0 is the stored Speed returned as is.
            GetPumpSpeedLocal = JctObj(JctIndex).JPump.Speed
        Else
            ' Every other pump/control combination yields 1.0, a neutral multiplier on whatever
            ' the caller scales.
            GetPumpSpeedLocal = 1.0F
        End If
		
	End Function
	
	'*********************************************************************************************************
    Private Sub GetPumpConversionFactors(ByVal Instruction As AFTGraphInstruction_PumpvSystem, ByRef PumpWorkingData As PvS_PumpWorkingData, ByVal Rho As Single)
		
		' The fields are written into the caller's ByRef record. .HToP must already hold its
		' value, because both pressure branches read it.
		With PumpWorkingData
			
			' A volumetric flow type leaves FactorFlowToMDot as it was. Only mass flow sets it,
			' from the selected flow units.
			Select Case Instruction.FlowType
				Case FlowTypeEnum.TYPE_VOLFLOW
				Case FlowTypeEnum.TYPE_MASSFLOW
					.FactorFlowToMDot = Convert_To_lbm_s(Instruction.FlowUnits)
			End Select
			
			Select Case Instruction.PressureType
				Case PressureTypeEnum.TYPE_HGL
					' For HGL plots a psid difference is first turned into head by dividing by
					' HToP. With a feet-to-unit factor f this gives FactorDPFromPSID = f / HToP,
					' while head values need only f.
					.FactorDPFromPSID = Convert_From_Feet(Instruction.PressureUnits) / .HToP
					.FactorDPFromFeet = Convert_From_Feet(Instruction.PressureUnits)
				Case PressureTypeEnum.TYPE_PRESSURE
					' The omitted second argument takes ConvertPressure's default source unit. A
					' head difference becomes psid through HToP before the pressure factor
					' applies.
					.FactorDPFromPSID = ConvertPressure(1.0F, , Instruction.PressureUnits)
					.FactorDPFromFeet = ConvertPressure(1.0F, , Instruction.PressureUnits) * .HToP
			End Select
			
		End With
		
	End Sub

    Private Sub GetTransientPipeParameterConversionFactorAndOffset(ByVal ParameterID As Integer, ByRef Factor As Single, ByRef Offset As Single, ByVal Units As String)
        ' IDs that match no case leave Factor and Offset untouched.
        Select Case ParameterID
            Case 1, 2	'Pressure Head and Static Pressure - Absolute
                ' Absolute units get a psia-to-unit factor. Any other unit leaves Factor at 1.0,
                ' and Offset is not written in either branch.
                If IsPressAbsolute(Units) Then
                    Factor = ConvertPressure(1.0F, "psia", Units)
                Else
                    Factor = 1.0F
                End If
            Case 36, 37, 46, 48, 49, 50	'Temperatures
                ' Temperatures need both a factor and an offset, so
                ' GetTemperatureConversionConstants fills both ByRef values.
                GetTemperatureConversionConstants(Units, Factor, Offset)
            Case 47	'DTwall
                Factor = Convert_From_DeltaRankine(Units)
            Case 3, 4, 15, 23, 24
                Factor = Convert_From_Feet(Units)
            Case 5, 6, 7
                'MassFlows
                If IsStdNormFlow(Units) Then
                    ' Standard or normal flow units take a factor of 1.0 instead of a conversion
                    ' from lbm/s.
                    Factor = 1.0F
                Else
                    Factor = Convert_From_lbm_s(Units)
                End If
            Case 17, 18, 19, 51, 52	'Mass
                Factor = Convert_From_lbm(Units)
            Case 8, 9, 10	'VolFlow
                Factor = Convert_From_CFS(Units)
            Case 20, 21, 22	'Volume
                Factor = Convert_From_Feet_Cubed(Units)
            Case 39, 40	'Density
                Factor = Convert_From_lbm_ft3(Units)
            Case 34, 35	'Specific Energies
                Factor = Convert_From_Btu_p_lbm(Units)
            Case 11, 12, 13, 41	'Velocity
                Factor = Convert_From_FPS(Units)
            Case 14	'Hydraulic Area
                Factor = Convert_From_Feet_Cubed(Units)
            Case 44	'Specific Heat
                Factor = Convert_From_Btu_p_lbm_R(Units)
            Case 25, 53	'All fractions
                Factor = Convert_From_decimal(Units)
            Case 26	'Roughness
                ' Roughness, circumferential extent and minor loss coefficient are all passed
                ' through with factor 1.0.
                Factor = 1.0F
            Case 28	'Circumferential Extent
                Factor = 1.0F
            Case 29	'Friction Loss Coef
                Factor = Convert_From_FtPerFt(Units)
            Case 30	'Minor Loss Coef
                Factor = 1.0F
            Case 45	'Dynamic Viscosity
                Factor = Convert_From_lbm_p_sec_ft(Units)
        End Select
    End Sub
    
    '*********************************************************************************************************
    Private Sub GetTransientJunctionParameterConversionFactorAndOffset(ByVal ParameterID As Integer, ByRef Factor As Single, ByRef Offset As Single, ByVal Units As String)

        ' Several ID groups (pressures, flows, lengths) repeat the same converter in separate
        ' cases. An ID listed in none of them leaves Factor and Offset as the caller set them.
        Select Case ParameterID
            
            Case 5 'Loss Ratio
                Factor = Convert_From_decimal(Units)
            Case 2, 6, 10, 16, 20, 28, 32, 53	'Flow
                If IsStdNormFlow(Units) Then
                    Factor = 1.0F
                Else
                    Factor = Convert_From_lbm_s(Units)
                End If
            Case 8, 12, 18, 22, 30, 34, 55, 84	'Mass
                Factor = Convert_From_lbm(Units)
            Case 3, 7, 11, 17, 21, 29, 33, 54, 94	'Volflow
                Factor = Convert_From_CFS(Units)
            Case 1, 9, 13, 19, 23, 31, 35, 50, 56, 96, 100	'Volume
                Factor = Convert_From_Feet_Cubed(Units)
            Case 14, 15, 36, 37, 38, 39, 57, 58, 95	'Length
                Factor = Convert_From_Feet(Units)
                'Volume and hence Volume Flow elements are always in Std Cubic Feet, so no conversion is necessary
            Case 24, 25, 26, 27, 92, 102
                Factor = 1.0F
                'Type of flow is dimensionless, no need to convert
            Case 40, 41, 42, 43
                Factor = 1.0F
                'HL elements are scalar multipliers for length.  Since the basic length unit is ft,
                'and Convert_From_Feet() converts to ft, no conversion is necessary.
            Case 44, 45, 46, 47
                Factor = 1.0F
                'LC elements are lengths.  Since the basic length unit is ft,
                'and Convert_From_Feet() converts to ft, no conversion is necessary.
            Case 48, 49, 97, 98, 99
                Factor = Convert_From_decimal(Units)
            Case 4	'Press Head and Static Pressure
                If IsPressAbsolute(Units) Then
                    ' Same absolute-pressure rule as the pipe parameters: psia to the chosen unit
                    ' only when the unit is absolute.
                    Factor = ConvertPressure(1.0F, "psia", Units)
                Else
                    Factor = 1.0F
                End If
            Case 51, 52	'loss coef, discharge coef
                Factor = Convert_From_decimal(Units)
            Case 59, 60, 62, 63
                If IsPressAbsolute(Units) Then
                    Factor = ConvertPressure(1.0F, "psia", Units)
                Else
                    Factor = 1.0F
                End If
            Case 61, 64
                Factor = Convert_From_Feet(Units)
            Case 65, 66
                If IsStdNormFlow(Units) Then
                    Factor = 1.0F
                Else
                    Factor = Convert_From_lbm_s(Units)
                End If
            Case 67, 68
                Factor = Convert_From_CFS(Units)
            Case 77, 78
                Factor = Convert_From_FPS(Units)
            Case 69, 70, 71, 72, 82 '82 was added for AirPressureChange.
                If IsPressAbsolute(Units) Then
                    Factor = ConvertPressure(1.0F, "psia", Units)
                Else
                    Factor = 1.0F
                End If
            Case 73, 74, 75, 76
                Factor = Convert_From_Feet(Units)
            Case 79
                ' Two factors are chained here, ft-lbf/s to Btu/s and then Btu/s to the chosen
                ' unit, so a value held in ft-lbf/s lands in Units.
                Factor = Convert_To_Btu_p_s("ft-lbf/s") * Convert_From_Btu_p_s(Units)
            Case 80, 81
                Factor = Convert_From_lbf_ft(Units)
            Case 83, 88, 89
                ' Junction temperature IDs fill both the factor and the offset.
                GetTemperatureConversionConstants(Units, Factor, Offset)
            Case 86, 90, 91
                Factor = Convert_From_lbm_ft3(Units)
            Case 85
                ' The generic ConvertValue for junction objects is used here instead of a
                ' dedicated Convert_From routine.
                Factor = ConvertValue(TransObjTypeEnum.TransObjTypeJct, 1.0F, Units, "BTU")
            Case 87
                Factor = Convert_From_Btu_p_lbm(Units)
            Case 93
                Factor = Convert_From_DegreesAngle(Units)

        End Select
    End Sub
	
	'*********************************************************************************************************
    Private Sub GetTransientXTSConversionFactorAndOffset(ByVal XTSObjType As ComponentData.objtypesEnum, _
                                                         ByVal ParamInfo As AFTGraphParameterInfo, _
                                                         ByRef Factor As Single, ByRef Offset As Single, _
                                                         ByVal Units As String)

        ' The object type selects which ComponentData output-parameter table ParamInfo.ParameterID
        ' indexes. The target unit is ParamInfo.YUnits, not the Units argument.
        Dim TransObjType As TransObjTypeEnum
        Dim tempOutputParam As OutputParameter
        Dim UnitType As Integer
        Dim UsesUnits As Boolean
		
        'Initialize some things
        UsesUnits = False

        Select Case XTSObjType
            Case ComponentData.objtypesEnum.objtypePipeTransient
                TransObjType = TransObjTypeEnum.TransObjTypePipe
                tempOutputParam = ComponentData.PipeTransOutputParams(ParamInfo.ParameterID)
                UsesUnits = True
            Case ComponentData.objtypesEnum.objtypeJctTransient 'Junction
                TransObjType = TransObjTypeEnum.TransObjTypeJct
                tempOutputParam = ComponentData.JctTransOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypePumpTransient 'Pump
                TransObjType = TransObjTypeEnum.TransObjTypePump
                tempOutputParam = ComponentData.PumpTransSumOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypeValveTransient 'Valve
                TransObjType = TransObjTypeEnum.TransObjTypeValve
                tempOutputParam = ComponentData.ValveTransSumOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypeHexTransient 'Heat Exchanger
                TransObjType = TransObjTypeEnum.TransObjTypeHex
                tempOutputParam = ComponentData.HexTransSumOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypeTankTransient 'Tank
                TransObjType = TransObjTypeEnum.TransObjTypeTank
                tempOutputParam = ComponentData.TankTransSumOutputParams(ParamInfo.ParameterID)
        End Select
		
        ' The branch is chosen by the output parameter's UnitType, not by the raw parameter ID.
        UnitType = tempOutputParam.UnitType

        If (UnitType < 0) Then

            ' A negative UnitType whose parameter still reports UsesUnits sets neither Factor nor
            ' Offset.
            If Not tempOutputParam.UsesUnits Then 'Unit Independent
                Factor = 1.0F
                Offset = 0.0F
            End If

        ElseIf (UnitType = 6) Then 'Pressure Head, Fluid press
            ' UnitType 6 follows the absolute-pressure rule, and like that rule it does not write
            ' Offset.
            If IsPressAbsolute(ParamInfo.YUnits) Then
                Factor = ConvertPressure(1.0F, "psia", ParamInfo.YUnits)
            Else
                Factor = 1.0F
            End If

        ElseIf (UnitType = 7) Then 'Temperature
            GetTemperatureConversionConstants(ParamInfo.YUnits, Factor, Offset)

        ElseIf (UnitType = 5) Then 'MassFlows

			If IsStdNormFlow(ParamInfo.YUnits) Then
                Factor = 1.0F
            Else
				' UnitType 5 always clears Offset, and std/norm flow units keep factor 1.0.
				Factor = Convert_From_lbm_s(ParamInfo.YUnits)
            End If
            Offset = 0.0F
			
        Else

            ' All remaining unit types convert from their family's base unit to YUnits through
            ' GetConversionFactor, with zero offset.
            Factor = GetConversionFactor(tempOutputParam.UnitType, UnitFamily(tempOutputParam.UnitType).BaseUnit, ParamInfo.YUnits)
            Offset = 0.0F
				
        End If
		
	End Sub
			
	'*********************************************************************************************************
    Private Sub GetProfileParameterConversionFactorAndOffset(ByVal ParameterID As Integer, ByRef Factor As Single, ByRef Offset As Single, ByVal Units As String)
		
        ' Steady and transient profiles number their parameters differently. For example, ID 4 is
        ' flow in steady mode but falls in the elevation/diameter group in transient mode.
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Then

            Select Case ParameterID
                Case 5, 6
                    'Pressure (gravity) and Pressure (friction) profile conversion factor
                    If IsPressAbsolute(Units) Then
                        Factor = ConvertPressure(1.0F, "psia", Units)
                    Else
                        Factor = 1.0F
                    End If
                Case 9, 12, 13
                    GetTemperatureConversionConstants(Units, Factor, Offset)
                Case 0, 1, 3 'Elevation, Elev, Hyd_Diam
                    Factor = Convert_From_Feet(Units)
                Case 4 ' Flow
                    ' Unlike the transient pipe flows, steady profile flow has no std/norm check
                    ' and always converts from lbm/s.
                    Factor = Convert_from_lbm_s(Units)
                Case 11 ' Volume Flow
                    Factor = Convert_From_CFS(Units)
                Case 10 ' Velocity
                    Factor = Convert_From_FPS(Units)
                Case 7
                    ' ID 7 in steady mode is a time quantity converted from seconds.
                    Factor = Convert_From_seconds(Units)
            End Select

        Else

		    Select Case ParameterID
			    ' This transient-profile table mirrors the pipe transient IDs for the cases it
			    ' shares.
			    Case 1, 2	'Pressure Head and Static Pressure - Absolute
				    If IsPressAbsolute(Units) Then
					    Factor = ConvertPressure(1.0F, "psia", Units)
				    Else
					    Factor = 1.0F
				    End If
                Case 36, 37	'Inlet and Outlet Fluid Temperatures
                    GetTemperatureConversionConstants(Units, Factor, Offset)
                Case 3, 4, 15	'Elevation, Hydraulic Diameter, Cooling Length
                    Factor = Convert_From_Feet(Units)
                Case 5, 6, 7
                    'MassFlows
                    Factor = Convert_From_lbm_s(Units)
                Case 8, 9, 10	'VolFlow
                    Factor = Convert_From_CFS(Units)
                Case 11, 12, 13	'Velocity
                    Factor = Convert_From_FPS(Units)
                Case 14	'Area
                    Factor = Convert_From_Feet_Cubed(Units)
                Case 28	'Circumferential Extent
                    Factor = 1.0F
                Case 29	'Friction Loss Coef
                    Factor = Convert_From_FtPerFt(Units)
                Case 30	'Minor Loss Coef
                    Factor = 1.0F
                Case 53	'Fraction
                    Factor = Convert_From_decimal(Units)
                ' Cases 16 through 35 that are listed without a body match the ID but set nothing,
                ' so Factor and Offset keep the caller's values.
                Case 16	'Press Wave
                Case 17	'Temp Wave
                Case 18	'Vol Flow Wave
                Case 19	'Mass Flow Wave
                Case 20	'Velocity Wave
                Case 21	'Hydraulic Grade Line Wave
                Case 22	'Static Pressure Wave
                Case 23	'Mach Number Wave
                Case 24	'Fluid Density Wave
                Case 25	'Bulk Modulus Wave
                Case 26	'Enthalpy Wave
                Case 27	'Linear X'al Exp. Coef. Wave
                Case 31	'Pipe Forces
                Case 32	'Pipe Internal Energy
                Case 33	'Pipe Internal Enthalpy
                Case 34	'Kinetic Energy
                Case 35	'Total Energy
            End Select
        End If
	End Sub
End Module
