' Holds three pipe routines: one turns this pipe into a junction connector, one stores per-section
' characteristic constants, and one snapshots the pipe's transient solution state into a
' checkpoint object. SetPipeAsJunctionConnector rebuilds the pipe in place by copying it out to a
' new instance and back, then resets it to one zero-length section. BuildCheckpoint first copies
' scalar status values, then per-section arrays through Checkpoint.CopyArray, then two-dimensional
' thermal arrays through Checkpoint.ConvertToJaggedArray. The constants that
' SetCharacteristicConstants writes are among the arrays that BuildCheckpoint captures. Option
' Strict Off permits late binding and implicit narrowing in this file.
Option Strict Off
Option Explicit On

Imports GTSBase
Imports C1.Win.C1FlexGrid
Imports ImpulsePDS
Imports CommandsImpulse

Partial Friend Class Pipe_Cls


	''' <summary>
	''' Reconfigures this pipe as a junction connector. The steps run in order: a copy out and back,
	''' then flags, then geometry, then solver settings. Settings made early in the sequence can be
	''' overwritten by the copy, so anything that must survive is set after it.
	''' </summary>
	Friend Sub SetPipeAsJunctionConnector()
		' Defined is captured before the copies and written back afterwards, so the connector
		' keeps its previous Defined state whatever the copy-back does to it.
		Dim blnDefined As Boolean = Defined
		' A new instance serves as a staging copy. This pipe is copied into it with
		' CopyMeFromMST(Me, False) and then copied back with CopyMeFrom(objPipe, 5). Those two
		' methods decide which properties make the round trip.
		Dim objPipe As New Pipe_Cls()
		' NoSnap is set on the staging copy before CopyMeFromMST runs, so it is already in place
		' during that copy.
		objPipe.NoSnap = NoSnap
		objPipe.CopyMeFromMST(Me, False)
		CopyMeFrom(objPipe, 5)
		' Set after CopyMeFrom so that the copy-back cannot overwrite the connector flag.
		isJctConnector = True
		Defined = blnDefined
		' Existing length segments are removed before a single (0, 0) segment is added. The
		' connector therefore ends with one segment instead of appending to the old geometry.
		ClearAllLengthSegments()
		AddLengthSegment(0, 0)
		' Runs after the segment reset, so the end elevations are applied to the new
		' single-segment geometry.
		SetEndElevationsToJcts()
		' Fixed connector settings: roughness type 7, exactly one section, excluded from
		' sectioning so later sectioning passes do not split it, and transient output type 0.
		RoughnessType = 7
		NSections = 1
		IncludeInSectioning = False
		TransientOutputType = 0
	End Sub

	''' <summary>
	''' Stores one set of characteristic constants. CP and BP go to index P_Sec, and CM and BM go to
	''' index M_Sec. The two indices are independent. For example, P_Sec = 3 and M_Sec = 2 writes
	''' mvarCP(3), mvarBP(3), mvarCM(2) and mvarBM(2) and leaves the other entries unchanged. An
	''' index outside an array's bounds raises IndexOutOfRangeException and stops before the
	''' remaining writes. BuildCheckpoint captures all four arrays.
	''' </summary>
	Friend Sub SetCharacteristicConstants(ByVal CP As Double, ByVal CM As Double, ByVal BP As Double, ByVal BM As Double, ByVal P_Sec As Integer, ByVal M_Sec As Integer)
		mvarCP(P_Sec) = CP
		mvarCM(M_Sec) = CM
		mvarBP(P_Sec) = BP
		mvarBM(M_Sec) = BM
	End Sub

	''' <summary>
	''' Builds a checkpoint of this pipe's current solution state. Every value is read from this
	''' pipe and written into a fresh CheckpointPipe, which is returned to the caller.
	''' </summary>
	Friend Function BuildCheckpoint() As Checkpoint.CheckpointPipe
		Dim objReturn As New Checkpoint.CheckpointPipe()

		' The pipe number is stored with the snapshot, so the checkpoint records which pipe it
		' came from.
		objReturn.mvarNumber = Me.mvarNumber

		' Liquid mass and partial-fill status are scalar values copied directly. The list includes
		' the liquid-full flags, the partial-pipe state, the time at which the partial pipe
		' emptied, and the pressure at the moving boundary.
		objReturn.LiquidMassCurrent = LiquidMassCurrent
		objReturn.CalcAsLiquidFull = CalcAsLiquidFull
		objReturn.IsLiquidFull = IsLiquidFull
		objReturn.PartialPipeStatus = PartialPipeStatus
		objReturn.PartialPipeEmptiedFlag = PartialPipeEmptiedFlag
		objReturn.PartialPipeEmptiedTime = PartialPipeEmptiedTime
		objReturn.PressureAtMovingBoundary = PressureAtMovingBoundary

		' Per-section result arrays follow. Each quantity has a family of arrays named Old, New,
		' Min, Max, MinTime and MaxTime. CopyArray takes the pipe's array first and the
		' checkpoint's array second.
		Checkpoint.CopyArray(Me.mvarPStaticSecOld, objReturn.mvarPStaticSecOld)
		Checkpoint.CopyArray(Me.mvarPStaticSecNew, objReturn.mvarPStaticSecNew)
		Checkpoint.CopyArray(Me.mvarPStaticSecMin, objReturn.mvarPStaticSecMin)
		Checkpoint.CopyArray(Me.mvarPStaticSecMax, objReturn.mvarPStaticSecMax)
		Checkpoint.CopyArray(Me.mvarPStaticSecMinTime, objReturn.mvarPStaticSecMinTime)
		Checkpoint.CopyArray(Me.mvarPStaticSecMaxTime, objReturn.mvarPStaticSecMaxTime)
		Checkpoint.CopyArray(Me.mvarPStaticSecOld, objReturn.mvarPStaticSecOld)
		Checkpoint.CopyArray(Me.mvarPStaticSecNew, objReturn.mvarPStaticSecNew)
		Checkpoint.CopyArray(Me.mvarPStaticSecMin, objReturn.mvarPStaticSecMin)
		Checkpoint.CopyArray(Me.mvarPStaticSecMax, objReturn.mvarPStaticSecMax)
		Checkpoint.CopyArray(Me.mvarPStaticSecMinTime, objReturn.mvarPStaticSecMinTime)
		Checkpoint.CopyArray(Me.mvarPStaticSecMaxTime, objReturn.mvarPStaticSecMaxTime)
		' Stagnation pressure family. It uses the same six-array pattern as the static pressure
		' arrays above.
		Checkpoint.CopyArray(Me.mvarPStagSecOld, objReturn.mvarPStagSecOld)
		Checkpoint.CopyArray(Me.mvarPStagSecNew, objReturn.mvarPStagSecNew)
		Checkpoint.CopyArray(Me.mvarPStagSecMin, objReturn.mvarPStagSecMin)
		Checkpoint.CopyArray(Me.mvarPStagSecMax, objReturn.mvarPStagSecMax)
		Checkpoint.CopyArray(Me.mvarPStagSecMinTime, objReturn.mvarPStagSecMinTime)
		Checkpoint.CopyArray(Me.mvarPStagSecMaxTime, objReturn.mvarPStagSecMaxTime)
		' Static and stagnation temperature families, followed by the saturation and superheat
		' temperature families.
		Checkpoint.CopyArray(Me.mvarTStaticSecOld, objReturn.mvarTStaticSecOld)
		Checkpoint.CopyArray(Me.mvarTStaticSecNew, objReturn.mvarTStaticSecNew)
		Checkpoint.CopyArray(Me.mvarTStaticSecMin, objReturn.mvarTStaticSecMin)
		Checkpoint.CopyArray(Me.mvarTStaticSecMax, objReturn.mvarTStaticSecMax)
		Checkpoint.CopyArray(Me.mvarTStaticSecMinTime, objReturn.mvarTStaticSecMinTime)
		Checkpoint.CopyArray(Me.mvarTStaticSecMaxTime, objReturn.mvarTStaticSecMaxTime)
		Checkpoint.CopyArray(Me.mvarTStagSecOld, objReturn.mvarTStagSecOld)
		Checkpoint.CopyArray(Me.mvarTStagSecNew, objReturn.mvarTStagSecNew)
		Checkpoint.CopyArray(Me.mvarTStagSecMin, objReturn.mvarTStagSecMin)
		Checkpoint.CopyArray(Me.mvarTStagSecMax, objReturn.mvarTStagSecMax)
		Checkpoint.CopyArray(Me.mvarTStagSecMinTime, objReturn.mvarTStagSecMinTime)
		Checkpoint.CopyArray(Me.mvarTStagSecMaxTime, objReturn.mvarTStagSecMaxTime)
		Checkpoint.CopyArray(Me.mvarTemperatureSaturationSecOld, objReturn.mvarTemperatureSaturationSecOld)
		Checkpoint.CopyArray(Me.mvarTemperatureSaturationSecNew, objReturn.mvarTemperatureSaturationSecNew)
		Checkpoint.CopyArray(Me.mvarTemperatureSaturationSecMin, objReturn.mvarTemperatureSaturationSecMin)
		Checkpoint.CopyArray(Me.mvarTemperatureSaturationSecMax, objReturn.mvarTemperatureSaturationSecMax)
		Checkpoint.CopyArray(Me.mvarTemperatureSaturationSecMinTime, objReturn.mvarTemperatureSaturationSecMinTime)
		Checkpoint.CopyArray(Me.mvarTemperatureSaturationSecMaxTime, objReturn.mvarTemperatureSaturationSecMaxTime)
		Checkpoint.CopyArray(Me.mvarTemperatureSuperheatSecOld, objReturn.mvarTemperatureSuperheatSecOld)
		Checkpoint.CopyArray(Me.mvarTemperatureSuperheatSecNew, objReturn.mvarTemperatureSuperheatSecNew)
		Checkpoint.CopyArray(Me.mvarTemperatureSuperheatSecMin, objReturn.mvarTemperatureSuperheatSecMin)
		Checkpoint.CopyArray(Me.mvarTemperatureSuperheatSecMax, objReturn.mvarTemperatureSuperheatSecMax)
		Checkpoint.CopyArray(Me.mvarTemperatureSuperheatSecMinTime, objReturn.mvarTemperatureSuperheatSecMinTime)
		Checkpoint.CopyArray(Me.mvarTemperatureSuperheatSecMaxTime, objReturn.mvarTemperatureSuperheatSecMaxTime)
		' Static and stagnation enthalpy families, each with the same Old, New, Min, Max and time
		' arrays.
		Checkpoint.CopyArray(Me.mvarEnthalpyStaticSecOld, objReturn.mvarEnthalpyStaticSecOld)
		Checkpoint.CopyArray(Me.mvarEnthalpyStaticSecNew, objReturn.mvarEnthalpyStaticSecNew)
		Checkpoint.CopyArray(Me.mvarEnthalpyStaticSecMin, objReturn.mvarEnthalpyStaticSecMin)
		Checkpoint.CopyArray(Me.mvarEnthalpyStaticSecMax, objReturn.mvarEnthalpyStaticSecMax)
		Checkpoint.CopyArray(Me.mvarEnthalpyStaticSecMinTime, objReturn.mvarEnthalpyStaticSecMinTime)
		Checkpoint.CopyArray(Me.mvarEnthalpyStaticSecMaxTime, objReturn.mvarEnthalpyStaticSecMaxTime)
		Checkpoint.CopyArray(Me.mvarEnthalpyStagSecOld, objReturn.mvarEnthalpyStagSecOld)
		Checkpoint.CopyArray(Me.mvarEnthalpyStagSecNew, objReturn.mvarEnthalpyStagSecNew)
		Checkpoint.CopyArray(Me.mvarEnthalpyStagSecMin, objReturn.mvarEnthalpyStagSecMin)
		Checkpoint.CopyArray(Me.mvarEnthalpyStagSecMax, objReturn.mvarEnthalpyStagSecMax)
		Checkpoint.CopyArray(Me.mvarEnthalpyStagSecMinTime, objReturn.mvarEnthalpyStagSecMinTime)
		Checkpoint.CopyArray(Me.mvarEnthalpyStagSecMaxTime, objReturn.mvarEnthalpyStagSecMaxTime)
		' Velocity and Mach number families, then upstream and downstream flow families, then the
		' upstream and downstream families with the RE prefix.
		Checkpoint.CopyArray(Me.mvarVelSecOld, objReturn.mvarVelSecOld)
		Checkpoint.CopyArray(Me.mvarVelSecNew, objReturn.mvarVelSecNew)
		Checkpoint.CopyArray(Me.mvarVelSecMin, objReturn.mvarVelSecMin)
		Checkpoint.CopyArray(Me.mvarVelSecMax, objReturn.mvarVelSecMax)
		Checkpoint.CopyArray(Me.mvarVelSecMinTime, objReturn.mvarVelSecMinTime)
		Checkpoint.CopyArray(Me.mvarVelSecMaxTime, objReturn.mvarVelSecMaxTime)
		Checkpoint.CopyArray(Me.mvarMachSecOld, objReturn.mvarMachSecOld)
		Checkpoint.CopyArray(Me.mvarMachSecNew, objReturn.mvarMachSecNew)
		Checkpoint.CopyArray(Me.mvarMachSecMin, objReturn.mvarMachSecMin)
		Checkpoint.CopyArray(Me.mvarMachSecMax, objReturn.mvarMachSecMax)
		Checkpoint.CopyArray(Me.mvarMachSecMinTime, objReturn.mvarMachSecMinTime)
		Checkpoint.CopyArray(Me.mvarMachSecMaxTime, objReturn.mvarMachSecMaxTime)
		Checkpoint.CopyArray(Me.mvarFlowUpSecOld, objReturn.mvarFlowUpSecOld)
		Checkpoint.CopyArray(Me.mvarFlowUpSecNew, objReturn.mvarFlowUpSecNew)
		Checkpoint.CopyArray(Me.mvarFlowUpSecMin, objReturn.mvarFlowUpSecMin)
		Checkpoint.CopyArray(Me.mvarFlowUpSecMax, objReturn.mvarFlowUpSecMax)
		Checkpoint.CopyArray(Me.mvarFlowUpSecMinTime, objReturn.mvarFlowUpSecMinTime)
		Checkpoint.CopyArray(Me.mvarFlowUpSecMaxTime, objReturn.mvarFlowUpSecMaxTime)
		Checkpoint.CopyArray(Me.mvarFlowDnSecOld, objReturn.mvarFlowDnSecOld)
		Checkpoint.CopyArray(Me.mvarFlowDnSecNew, objReturn.mvarFlowDnSecNew)
		Checkpoint.CopyArray(Me.mvarFlowDnSecMin, objReturn.mvarFlowDnSecMin)
		Checkpoint.CopyArray(Me.mvarFlowDnSecMax, objReturn.mvarFlowDnSecMax)
		Checkpoint.CopyArray(Me.mvarFlowDnSecMinTime, objReturn.mvarFlowDnSecMinTime)
		Checkpoint.CopyArray(Me.mvarFlowDnSecMaxTime, objReturn.mvarFlowDnSecMaxTime)
		Checkpoint.CopyArray(Me.mvarREUpSecOld, objReturn.mvarREUpSecOld)
		Checkpoint.CopyArray(Me.mvarREUpSecNew, objReturn.mvarREUpSecNew)
		Checkpoint.CopyArray(Me.mvarREUpSecMin, objReturn.mvarREUpSecMin)
		Checkpoint.CopyArray(Me.mvarREUpSecMax, objReturn.mvarREUpSecMax)
		Checkpoint.CopyArray(Me.mvarREUpSecMinTime, objReturn.mvarREUpSecMinTime)
		Checkpoint.CopyArray(Me.mvarREUpSecMaxTime, objReturn.mvarREUpSecMaxTime)
		Checkpoint.CopyArray(Me.mvarREDnSecMin, objReturn.mvarREDnSecMin)
		Checkpoint.CopyArray(Me.mvarREDnSecMax, objReturn.mvarREDnSecMax)
		Checkpoint.CopyArray(Me.mvarREDnSecMinTime, objReturn.mvarREDnSecMinTime)
		Checkpoint.CopyArray(Me.mvarREDnSecMaxTime, objReturn.mvarREDnSecMaxTime)
		' Static and stagnation density families, then static sonic velocity.
		Checkpoint.CopyArray(Me.mvarRhoStaticSecOld, objReturn.mvarRhoStaticSecOld)
		Checkpoint.CopyArray(Me.mvarRhoStaticSecNew, objReturn.mvarRhoStaticSecNew)
		Checkpoint.CopyArray(Me.mvarRhoStaticSecMin, objReturn.mvarRhoStaticSecMin)
		Checkpoint.CopyArray(Me.mvarRhoStaticSecMax, objReturn.mvarRhoStaticSecMax)
		Checkpoint.CopyArray(Me.mvarRhoStaticSecMinTime, objReturn.mvarRhoStaticSecMinTime)
		Checkpoint.CopyArray(Me.mvarRhoStaticSecMaxTime, objReturn.mvarRhoStaticSecMaxTime)
		Checkpoint.CopyArray(Me.mvarRhoStagSecOld, objReturn.mvarRhoStagSecOld)
		Checkpoint.CopyArray(Me.mvarRhoStagSecNew, objReturn.mvarRhoStagSecNew)
		Checkpoint.CopyArray(Me.mvarRhoStagSecMin, objReturn.mvarRhoStagSecMin)
		Checkpoint.CopyArray(Me.mvarRhoStagSecMax, objReturn.mvarRhoStagSecMax)
		Checkpoint.CopyArray(Me.mvarRhoStagSecMinTime, objReturn.mvarRhoStagSecMinTime)
		Checkpoint.CopyArray(Me.mvarRhoStagSecMaxTime, objReturn.mvarRhoStagSecMaxTime)
		Checkpoint.CopyArray(Me.mvarSonicVelStaticSecOld, objReturn.mvarSonicVelStaticSecOld)
		Checkpoint.CopyArray(Me.mvarSonicVelStaticSecNew, objReturn.mvarSonicVelStaticSecNew)
		Checkpoint.CopyArray(Me.mvarSonicVelStaticSecMin, objReturn.mvarSonicVelStaticSecMin)
		Checkpoint.CopyArray(Me.mvarSonicVelStaticSecMax, objReturn.mvarSonicVelStaticSecMax)
		Checkpoint.CopyArray(Me.mvarSonicVelStaticSecMinTime, objReturn.mvarSonicVelStaticSecMinTime)
		Checkpoint.CopyArray(Me.mvarSonicVelStaticSecMaxTime, objReturn.mvarSonicVelStaticSecMaxTime)
		' Beta, gamma and specific heat (Cp) families, then the VV arrays. For VV, only Old, New,
		' Max and MaxTime are copied.
		Checkpoint.CopyArray(Me.mvarBetaSecOld, objReturn.mvarBetaSecOld)
		Checkpoint.CopyArray(Me.mvarBetaSecNew, objReturn.mvarBetaSecNew)
		Checkpoint.CopyArray(Me.mvarBetaSecMin, objReturn.mvarBetaSecMin)
		Checkpoint.CopyArray(Me.mvarBetaSecMax, objReturn.mvarBetaSecMax)
		Checkpoint.CopyArray(Me.mvarBetaSecMinTime, objReturn.mvarBetaSecMinTime)
		Checkpoint.CopyArray(Me.mvarBetaSecMaxTime, objReturn.mvarBetaSecMaxTime)
		Checkpoint.CopyArray(Me.mvarGammaSecOld, objReturn.mvarGammaSecOld)
		Checkpoint.CopyArray(Me.mvarGammaSecNew, objReturn.mvarGammaSecNew)
		Checkpoint.CopyArray(Me.mvarGammaSecMin, objReturn.mvarGammaSecMin)
		Checkpoint.CopyArray(Me.mvarGammaSecMax, objReturn.mvarGammaSecMax)
		Checkpoint.CopyArray(Me.mvarGammaSecMinTime, objReturn.mvarGammaSecMinTime)
		Checkpoint.CopyArray(Me.mvarGammaSecMaxTime, objReturn.mvarGammaSecMaxTime)
		Checkpoint.CopyArray(Me.mvarCpSpecificHeatSecOld, objReturn.mvarCpSpecificHeatSecOld)
		Checkpoint.CopyArray(Me.mvarCpSpecificHeatSecNew, objReturn.mvarCpSpecificHeatSecNew)
		Checkpoint.CopyArray(Me.mvarCpSpecificHeatSecMin, objReturn.mvarCpSpecificHeatSecMin)
		Checkpoint.CopyArray(Me.mvarCpSpecificHeatSecMax, objReturn.mvarCpSpecificHeatSecMax)
		Checkpoint.CopyArray(Me.mvarCpSpecificHeatSecMinTime, objReturn.mvarCpSpecificHeatSecMinTime)
		Checkpoint.CopyArray(Me.mvarCpSpecificHeatSecMaxTime, objReturn.mvarCpSpecificHeatSecMaxTime)
		Checkpoint.CopyArray(Me.mvarVVSecOld, objReturn.mvarVVSecOld)
		Checkpoint.CopyArray(Me.mvarVVSecNew, objReturn.mvarVVSecNew)
		Checkpoint.CopyArray(Me.mvarVVSecMax, objReturn.mvarVVSecMax)
		Checkpoint.CopyArray(Me.mvarVVSecMaxTime, objReturn.mvarVVSecMaxTime)
		' Dynamic viscosity family, the last of the six-array property groups.
		Checkpoint.CopyArray(Me.mvarDynamicViscositySecOld, objReturn.mvarDynamicViscositySecOld)
		Checkpoint.CopyArray(Me.mvarDynamicViscositySecNew, objReturn.mvarDynamicViscositySecNew)
		Checkpoint.CopyArray(Me.mvarDynamicViscositySecMin, objReturn.mvarDynamicViscositySecMin)
		Checkpoint.CopyArray(Me.mvarDynamicViscositySecMax, objReturn.mvarDynamicViscositySecMax)
		Checkpoint.CopyArray(Me.mvarDynamicViscositySecMinTime, objReturn.mvarDynamicViscositySecMinTime)
		Checkpoint.CopyArray(Me.mvarDynamicViscositySecMaxTime, objReturn.mvarDynamicViscositySecMaxTime)
		' Characteristic constants follow. The CP, CM, BP and BM arrays are the ones
		' SetCharacteristicConstants fills. They are followed by the Wave and Path variants of the
		' same four arrays.
		Checkpoint.CopyArray(Me.mvarCP, objReturn.mvarCP)
		Checkpoint.CopyArray(Me.mvarCM, objReturn.mvarCM)
		Checkpoint.CopyArray(Me.mvarBP, objReturn.mvarBP)
		Checkpoint.CopyArray(Me.mvarBM, objReturn.mvarBM)
		Checkpoint.CopyArray(Me.mvarWaveCP, objReturn.mvarWaveCP)
		Checkpoint.CopyArray(Me.mvarWaveCM, objReturn.mvarWaveCM)
		Checkpoint.CopyArray(Me.mvarWaveBP, objReturn.mvarWaveBP)
		Checkpoint.CopyArray(Me.mvarWaveBM, objReturn.mvarWaveBM)
		Checkpoint.CopyArray(Me.mvarPathCP, objReturn.mvarPathCP)
		Checkpoint.CopyArray(Me.mvarPathCM, objReturn.mvarPathCM)
		Checkpoint.CopyArray(Me.mvarPathBP, objReturn.mvarPathBP)
		Checkpoint.CopyArray(Me.mvarPathBM, objReturn.mvarPathBM)
		' mvarRSec is copied, then the New, Min, Max and time arrays for VmVsm and Im. Only the
		' New array is copied for ffactor.
		Checkpoint.CopyArray(Me.mvarRSec, objReturn.mvarRSec)
		Checkpoint.CopyArray(Me.mvarVmVsmSecNew, objReturn.mvarVmVsmSecNew)
		Checkpoint.CopyArray(Me.mvarVmVsmSecMin, objReturn.mvarVmVsmSecMin)
		Checkpoint.CopyArray(Me.mvarVmVsmSecMax, objReturn.mvarVmVsmSecMax)
		Checkpoint.CopyArray(Me.mvarVmVsmSecMinTime, objReturn.mvarVmVsmSecMinTime)
		Checkpoint.CopyArray(Me.mvarVmVsmSecMaxTime, objReturn.mvarVmVsmSecMaxTime)
		Checkpoint.CopyArray(Me.mvarImSecNew, objReturn.mvarImSecNew)
		Checkpoint.CopyArray(Me.mvarImSecMin, objReturn.mvarImSecMin)
		Checkpoint.CopyArray(Me.mvarImSecMax, objReturn.mvarImSecMax)
		Checkpoint.CopyArray(Me.mvarImSecMinTime, objReturn.mvarImSecMinTime)
		Checkpoint.CopyArray(Me.mvarImSecMaxTime, objReturn.mvarImSecMaxTime)
		Checkpoint.CopyArray(Me.mvarffactorSecNew, objReturn.mvarffactorSecNew)
		' Interior pressure arrays are captured at both the Old and New levels.
		Checkpoint.CopyArray(Me.mvarPInteriorOld, objReturn.mvarPInteriorOld)
		Checkpoint.CopyArray(Me.mvarPInteriorNew, objReturn.mvarPInteriorNew)
		' The thermal temperature and net-heat arrays are not copied into an existing array. Each
		' checkpoint field is assigned the jagged array that ConvertToJaggedArray returns from the
		' pipe's array.
		objReturn.mvarThermal_TemperatureNew = Checkpoint.ConvertToJaggedArray(Me.mvarThermal_TemperatureNew)
		objReturn.mvarThermal_TemperatureOld = Checkpoint.ConvertToJaggedArray(Me.mvarThermal_TemperatureOld)
		objReturn.mvarThermal_NetHeatToNode = Checkpoint.ConvertToJaggedArray(Me.mvarThermal_NetHeatToNode)
		' These two thermal stability results are scalars, so they are assigned directly.
		objReturn.mvarThermal_MaximumStabilityNumber = Me.mvarThermal_MaximumStabilityNumber
		objReturn.mvarThermal_MaxTempStabilityViolation = Me.mvarThermal_MaxTempStabilityViolation
		' Inner and outer surface temperature extremes are captured, with the times at which each
		' extreme occurred.
		Checkpoint.CopyArray(Me.mvarTemperatureInnerSurfSecMax, objReturn.mvarTemperatureInnerSurfSecMax)
		Checkpoint.CopyArray(Me.mvarTemperatureInnerSurfSecMin, objReturn.mvarTemperatureInnerSurfSecMin)
		Checkpoint.CopyArray(Me.mvarTemperatureInnerSurfSecMaxTime, objReturn.mvarTemperatureInnerSurfSecMaxTime)
		Checkpoint.CopyArray(Me.mvarTemperatureInnerSurfSecMinTime, objReturn.mvarTemperatureInnerSurfSecMinTime)
		Checkpoint.CopyArray(Me.mvarTemperatureOuterSurfSecMax, objReturn.mvarTemperatureOuterSurfSecMax)
		Checkpoint.CopyArray(Me.mvarTemperatureOuterSurfSecMin, objReturn.mvarTemperatureOuterSurfSecMin)
		Checkpoint.CopyArray(Me.mvarTemperatureOuterSurfSecMaxTime, objReturn.mvarTemperatureOuterSurfSecMaxTime)
		Checkpoint.CopyArray(Me.mvarTemperatureOuterSurfSecMinTime, objReturn.mvarTemperatureOuterSurfSecMinTime)
		' Saved resistance mass flow is captured with the same CopyArray call as the section
		' arrays.
		Checkpoint.CopyArray(Me.SavedResistanceMassFlow, objReturn.SavedResistanceMassFlow)
		' The HPT minimum and maximum static pressures, and the values stored with them under the
		' AtEnd names, are copied as scalars.
		objReturn.HPTMaxStatPress = Me.HPTMaxStatPress
		objReturn.HPTMaxStatPressAtEnd = Me.HPTMaxStatPressAtEnd
		objReturn.HPTMinStatPress = Me.HPTMinStatPress
		objReturn.HPTMinStatPressAtEnd = Me.HPTMinStatPressAtEnd

		' Connector pressure and mass flow are copied for every pipe, whatever the isJctConnector
		' setting.
		objReturn.ConnectorPressure = Me.ConnectorPressure
		objReturn.ConnectorMassFlow = Me.ConnectorMassFlow

		' mvarHToP is the last value captured before the snapshot is returned.
		objReturn.mvarHToP = mvarHToP

		Return objReturn
	End Function

End Class
