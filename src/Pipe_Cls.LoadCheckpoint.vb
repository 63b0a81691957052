' Restores a pipe's saved simulation state from a Checkpoint.CheckpointPipe, and also supplies a
' lazily built table of special-condition choices and two private numbering enums. LoadCheckpoint
' writes single values by plain assignment. It passes each per-section array to
' Checkpoint.CopyArray, with the checkpoint's array first and the pipe's own field second. It
' replaces the thermal node arrays with whatever Checkpoint.ConvertToMultiDimArray returns. Most
' quantities are saved as a group of Old, New, Min, Max, MinTime and MaxTime arrays, so each group
' is restored as a unit; a Nothing checkpoint fails on the first read of Chk, before any field of
' the pipe has changed.
Option Strict Off
Option Explicit On

Imports System.IO


Partial Friend Class Pipe_Cls


    ''' <summary>
    ''' Restore use state for pipe section
    ''' </summary>
    Friend Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointPipe)

        'copy the basic properties
        Me.mvarNumber = Chk.mvarNumber
        ' Single-valued state, such as the liquid-full flags, the partial-pipe status and the
        ' moving-boundary pressure, is copied by assignment with no range or consistency checks
        ' between the flags. Fields are written one after another with no rollback, so an
        ' exception partway through leaves the earlier fields restored and the later ones holding
        ' their previous values.
        Me.LiquidMassCurrent = Chk.LiquidMassCurrent
        Me.CalcAsLiquidFull = Chk.CalcAsLiquidFull
        Me.IsLiquidFull = Chk.IsLiquidFull
        ' PartialPipeEmptiedFlag and PartialPipeEmptiedTime are restored side by side from the
        ' same checkpoint, so the flag and the time that goes with it stay paired.
        Me.PartialPipeStatus = Chk.PartialPipeStatus
        Me.PartialPipeEmptiedFlag = Chk.PartialPipeEmptiedFlag
        Me.PartialPipeEmptiedTime = Chk.PartialPipeEmptiedTime
        Me.PressureAtMovingBoundary = Chk.PressureAtMovingBoundary

        'copy the static pressure
        Checkpoint.CopyArray(Chk.mvarPStaticSecOld, Me.mvarPStaticSecOld)
        ' Each quantity from here on follows the same six-array pattern. Restoring the Min and Max
        ' arrays and their MinTime and MaxTime partners, not just Old and New, makes the recorded
        ' extremes and the times they occurred match the checkpoint rather than what the pipe held
        ' before this call. A new per-section quantity added to the checkpoint needs a matching
        ' group here, or this method leaves that field unchanged.
        Checkpoint.CopyArray(Chk.mvarPStaticSecNew, Me.mvarPStaticSecNew)
        Checkpoint.CopyArray(Chk.mvarPStaticSecMin, Me.mvarPStaticSecMin)
        Checkpoint.CopyArray(Chk.mvarPStaticSecMax, Me.mvarPStaticSecMax)
        Checkpoint.CopyArray(Chk.mvarPStaticSecMinTime, Me.mvarPStaticSecMinTime)
        Checkpoint.CopyArray(Chk.mvarPStaticSecMaxTime, Me.mvarPStaticSecMaxTime)

        'copy the stagnation pressure
        Checkpoint.CopyArray(Chk.mvarPStagSecOld, Me.mvarPStagSecOld)
        Checkpoint.CopyArray(Chk.mvarPStagSecNew, Me.mvarPStagSecNew)
        Checkpoint.CopyArray(Chk.mvarPStagSecMin, Me.mvarPStagSecMin)
        Checkpoint.CopyArray(Chk.mvarPStagSecMax, Me.mvarPStagSecMax)
        Checkpoint.CopyArray(Chk.mvarPStagSecMinTime, Me.mvarPStagSecMinTime)
        Checkpoint.CopyArray(Chk.mvarPStagSecMaxTime, Me.mvarPStagSecMaxTime)

        'copy the static temperature
        Checkpoint.CopyArray(Chk.mvarTStaticSecOld, Me.mvarTStaticSecOld)
        Checkpoint.CopyArray(Chk.mvarTStaticSecNew, Me.mvarTStaticSecNew)
        Checkpoint.CopyArray(Chk.mvarTStaticSecMin, Me.mvarTStaticSecMin)
        Checkpoint.CopyArray(Chk.mvarTStaticSecMax, Me.mvarTStaticSecMax)
        Checkpoint.CopyArray(Chk.mvarTStaticSecMinTime, Me.mvarTStaticSecMinTime)
        Checkpoint.CopyArray(Chk.mvarTStaticSecMaxTime, Me.mvarTStaticSecMaxTime)

        'copy the stagnant temperature
        Checkpoint.CopyArray(Chk.mvarTStagSecOld, Me.mvarTStagSecOld)
        Checkpoint.CopyArray(Chk.mvarTStagSecNew, Me.mvarTStagSecNew)
        Checkpoint.CopyArray(Chk.mvarTStagSecMin, Me.mvarTStagSecMin)
        Checkpoint.CopyArray(Chk.mvarTStagSecMax, Me.mvarTStagSecMax)
        Checkpoint.CopyArray(Chk.mvarTStagSecMinTime, Me.mvarTStagSecMinTime)
        Checkpoint.CopyArray(Chk.mvarTStagSecMaxTime, Me.mvarTStagSecMaxTime)

        'copy the static temperature saturation
        Checkpoint.CopyArray(Chk.mvarTemperatureSaturationSecOld, Me.mvarTemperatureSaturationSecOld)
        Checkpoint.CopyArray(Chk.mvarTemperatureSaturationSecNew, Me.mvarTemperatureSaturationSecNew)
        Checkpoint.CopyArray(Chk.mvarTemperatureSaturationSecMin, Me.mvarTemperatureSaturationSecMin)
        Checkpoint.CopyArray(Chk.mvarTemperatureSaturationSecMax, Me.mvarTemperatureSaturationSecMax)
        Checkpoint.CopyArray(Chk.mvarTemperatureSaturationSecMinTime, Me.mvarTemperatureSaturationSecMinTime)
        Checkpoint.CopyArray(Chk.mvarTemperatureSaturationSecMaxTime, Me.mvarTemperatureSaturationSecMaxTime)

        'copy the static temperature superheat
        Checkpoint.CopyArray(Chk.mvarTemperatureSuperheatSecOld, Me.mvarTemperatureSuperheatSecOld)
        Checkpoint.CopyArray(Chk.mvarTemperatureSuperheatSecNew, Me.mvarTemperatureSuperheatSecNew)
        Checkpoint.CopyArray(Chk.mvarTemperatureSuperheatSecMin, Me.mvarTemperatureSuperheatSecMin)
        Checkpoint.CopyArray(Chk.mvarTemperatureSuperheatSecMax, Me.mvarTemperatureSuperheatSecMax)
        Checkpoint.CopyArray(Chk.mvarTemperatureSuperheatSecMinTime, Me.mvarTemperatureSuperheatSecMinTime)
        Checkpoint.CopyArray(Chk.mvarTemperatureSuperheatSecMaxTime, Me.mvarTemperatureSuperheatSecMaxTime)

        'copy the static enthalpy
        Checkpoint.CopyArray(Chk.mvarEnthalpyStaticSecOld, Me.mvarEnthalpyStaticSecOld)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStaticSecNew, Me.mvarEnthalpyStaticSecNew)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStaticSecMin, Me.mvarEnthalpyStaticSecMin)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStaticSecMax, Me.mvarEnthalpyStaticSecMax)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStaticSecMinTime, Me.mvarEnthalpyStaticSecMinTime)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStaticSecMaxTime, Me.mvarEnthalpyStaticSecMaxTime)

        'copy the stagnant enthalpy
        Checkpoint.CopyArray(Chk.mvarEnthalpyStagSecOld, Me.mvarEnthalpyStagSecOld)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStagSecNew, Me.mvarEnthalpyStagSecNew)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStagSecMin, Me.mvarEnthalpyStagSecMin)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStagSecMax, Me.mvarEnthalpyStagSecMax)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStagSecMinTime, Me.mvarEnthalpyStagSecMinTime)
        Checkpoint.CopyArray(Chk.mvarEnthalpyStagSecMaxTime, Me.mvarEnthalpyStagSecMaxTime)

        'copy the velocity
        Checkpoint.CopyArray(Chk.mvarVelSecOld, Me.mvarVelSecOld)
        Checkpoint.CopyArray(Chk.mvarVelSecNew, Me.mvarVelSecNew)
        Checkpoint.CopyArray(Chk.mvarVelSecMin, Me.mvarVelSecMin)
        Checkpoint.CopyArray(Chk.mvarVelSecMax, Me.mvarVelSecMax)
        Checkpoint.CopyArray(Chk.mvarVelSecMinTime, Me.mvarVelSecMinTime)
        Checkpoint.CopyArray(Chk.mvarVelSecMaxTime, Me.mvarVelSecMaxTime)

        'copy the mach number
        Checkpoint.CopyArray(Chk.mvarMachSecOld, Me.mvarMachSecOld)
        Checkpoint.CopyArray(Chk.mvarMachSecNew, Me.mvarMachSecNew)
        Checkpoint.CopyArray(Chk.mvarMachSecMin, Me.mvarMachSecMin)
        Checkpoint.CopyArray(Chk.mvarMachSecMax, Me.mvarMachSecMax)
        Checkpoint.CopyArray(Chk.mvarMachSecMinTime, Me.mvarMachSecMinTime)
        Checkpoint.CopyArray(Chk.mvarMachSecMaxTime, Me.mvarMachSecMaxTime)

        'copy the flow up
        Checkpoint.CopyArray(Chk.mvarFlowUpSecOld, Me.mvarFlowUpSecOld)
        ' Flow is kept as separate up and down arrays, and each is restored as its own group. The
        ' two groups are independent copies, so restoring one never fills in the other.
        Checkpoint.CopyArray(Chk.mvarFlowUpSecNew, Me.mvarFlowUpSecNew)
        Checkpoint.CopyArray(Chk.mvarFlowUpSecMin, Me.mvarFlowUpSecMin)
        Checkpoint.CopyArray(Chk.mvarFlowUpSecMax, Me.mvarFlowUpSecMax)
        Checkpoint.CopyArray(Chk.mvarFlowUpSecMinTime, Me.mvarFlowUpSecMinTime)
        Checkpoint.CopyArray(Chk.mvarFlowUpSecMaxTime, Me.mvarFlowUpSecMaxTime)

        'copy the flow down
        Checkpoint.CopyArray(Chk.mvarFlowDnSecOld, Me.mvarFlowDnSecOld)
        Checkpoint.CopyArray(Chk.mvarFlowDnSecNew, Me.mvarFlowDnSecNew)
        Checkpoint.CopyArray(Chk.mvarFlowDnSecMin, Me.mvarFlowDnSecMin)
        Checkpoint.CopyArray(Chk.mvarFlowDnSecMax, Me.mvarFlowDnSecMax)
        Checkpoint.CopyArray(Chk.mvarFlowDnSecMinTime, Me.mvarFlowDnSecMinTime)
        Checkpoint.CopyArray(Chk.mvarFlowDnSecMaxTime, Me.mvarFlowDnSecMaxTime)

        'copy the reynolds number up
        Checkpoint.CopyArray(Chk.mvarREUpSecOld, Me.mvarREUpSecOld)
        Checkpoint.CopyArray(Chk.mvarREUpSecNew, Me.mvarREUpSecNew)
        Checkpoint.CopyArray(Chk.mvarREUpSecMin, Me.mvarREUpSecMin)
        Checkpoint.CopyArray(Chk.mvarREUpSecMax, Me.mvarREUpSecMax)
        Checkpoint.CopyArray(Chk.mvarREUpSecMinTime, Me.mvarREUpSecMinTime)
        Checkpoint.CopyArray(Chk.mvarREUpSecMaxTime, Me.mvarREUpSecMaxTime)

        'copy the reynolds number down
        Checkpoint.CopyArray(Chk.mvarREDnSecMin, Me.mvarREDnSecMin)
        Checkpoint.CopyArray(Chk.mvarREDnSecMax, Me.mvarREDnSecMax)
        Checkpoint.CopyArray(Chk.mvarREDnSecMinTime, Me.mvarREDnSecMinTime)
        Checkpoint.CopyArray(Chk.mvarREDnSecMaxTime, Me.mvarREDnSecMaxTime)

        'copy the static density
        Checkpoint.CopyArray(Chk.mvarRhoStaticSecOld, Me.mvarRhoStaticSecOld)
        Checkpoint.CopyArray(Chk.mvarRhoStaticSecNew, Me.mvarRhoStaticSecNew)
        Checkpoint.CopyArray(Chk.mvarRhoStaticSecMin, Me.mvarRhoStaticSecMin)
        Checkpoint.CopyArray(Chk.mvarRhoStaticSecMax, Me.mvarRhoStaticSecMax)
        Checkpoint.CopyArray(Chk.mvarRhoStaticSecMinTime, Me.mvarRhoStaticSecMinTime)
        Checkpoint.CopyArray(Chk.mvarRhoStaticSecMaxTime, Me.mvarRhoStaticSecMaxTime)

        'copy the stagnant density
        Checkpoint.CopyArray(Chk.mvarRhoStagSecOld, Me.mvarRhoStagSecOld)
        Checkpoint.CopyArray(Chk.mvarRhoStagSecNew, Me.mvarRhoStagSecNew)
        Checkpoint.CopyArray(Chk.mvarRhoStagSecMin, Me.mvarRhoStagSecMin)
        Checkpoint.CopyArray(Chk.mvarRhoStagSecMax, Me.mvarRhoStagSecMax)
        Checkpoint.CopyArray(Chk.mvarRhoStagSecMinTime, Me.mvarRhoStagSecMinTime)
        Checkpoint.CopyArray(Chk.mvarRhoStagSecMaxTime, Me.mvarRhoStagSecMaxTime)

        'copy the sonic velocity
        Checkpoint.CopyArray(Chk.mvarSonicVelStaticSecOld, Me.mvarSonicVelStaticSecOld)
        Checkpoint.CopyArray(Chk.mvarSonicVelStaticSecNew, Me.mvarSonicVelStaticSecNew)
        Checkpoint.CopyArray(Chk.mvarSonicVelStaticSecMin, Me.mvarSonicVelStaticSecMin)
        Checkpoint.CopyArray(Chk.mvarSonicVelStaticSecMax, Me.mvarSonicVelStaticSecMax)
        Checkpoint.CopyArray(Chk.mvarSonicVelStaticSecMinTime, Me.mvarSonicVelStaticSecMinTime)
        Checkpoint.CopyArray(Chk.mvarSonicVelStaticSecMaxTime, Me.mvarSonicVelStaticSecMaxTime)

        'copy the beta ratio
        Checkpoint.CopyArray(Chk.mvarBetaSecOld, Me.mvarBetaSecOld)
        Checkpoint.CopyArray(Chk.mvarBetaSecNew, Me.mvarBetaSecNew)
        Checkpoint.CopyArray(Chk.mvarBetaSecMin, Me.mvarBetaSecMin)
        Checkpoint.CopyArray(Chk.mvarBetaSecMax, Me.mvarBetaSecMax)
        Checkpoint.CopyArray(Chk.mvarBetaSecMinTime, Me.mvarBetaSecMinTime)
        Checkpoint.CopyArray(Chk.mvarBetaSecMaxTime, Me.mvarBetaSecMaxTime)

        'copy the gamma ratio
        Checkpoint.CopyArray(Chk.mvarGammaSecOld, Me.mvarGammaSecOld)
        Checkpoint.CopyArray(Chk.mvarGammaSecNew, Me.mvarGammaSecNew)
        Checkpoint.CopyArray(Chk.mvarGammaSecMin, Me.mvarGammaSecMin)
        Checkpoint.CopyArray(Chk.mvarGammaSecMax, Me.mvarGammaSecMax)
        Checkpoint.CopyArray(Chk.mvarGammaSecMinTime, Me.mvarGammaSecMinTime)
        Checkpoint.CopyArray(Chk.mvarGammaSecMaxTime, Me.mvarGammaSecMaxTime)

        'copy the Cp specific heat
        Checkpoint.CopyArray(Chk.mvarCpSpecificHeatSecOld, Me.mvarCpSpecificHeatSecOld)
        Checkpoint.CopyArray(Chk.mvarCpSpecificHeatSecNew, Me.mvarCpSpecificHeatSecNew)
        Checkpoint.CopyArray(Chk.mvarCpSpecificHeatSecMin, Me.mvarCpSpecificHeatSecMin)
        Checkpoint.CopyArray(Chk.mvarCpSpecificHeatSecMax, Me.mvarCpSpecificHeatSecMax)
        Checkpoint.CopyArray(Chk.mvarCpSpecificHeatSecMinTime, Me.mvarCpSpecificHeatSecMinTime)
        Checkpoint.CopyArray(Chk.mvarCpSpecificHeatSecMaxTime, Me.mvarCpSpecificHeatSecMaxTime)

        'copy the void fraction
        Checkpoint.CopyArray(Chk.mvarVVSecOld, Me.mvarVVSecOld)
        Checkpoint.CopyArray(Chk.mvarVVSecNew, Me.mvarVVSecNew)
        Checkpoint.CopyArray(Chk.mvarVVSecMax, Me.mvarVVSecMax)
        Checkpoint.CopyArray(Chk.mvarVVSecMaxTime, Me.mvarVVSecMaxTime)

        'copy the dynamic viscosity
        Checkpoint.CopyArray(Chk.mvarDynamicViscositySecOld, Me.mvarDynamicViscositySecOld)
        Checkpoint.CopyArray(Chk.mvarDynamicViscositySecNew, Me.mvarDynamicViscositySecNew)
        Checkpoint.CopyArray(Chk.mvarDynamicViscositySecMin, Me.mvarDynamicViscositySecMin)
        Checkpoint.CopyArray(Chk.mvarDynamicViscositySecMax, Me.mvarDynamicViscositySecMax)
        Checkpoint.CopyArray(Chk.mvarDynamicViscositySecMinTime, Me.mvarDynamicViscositySecMinTime)
        Checkpoint.CopyArray(Chk.mvarDynamicViscositySecMaxTime, Me.mvarDynamicViscositySecMaxTime)

        'copy the positive and negative characteristic and HGL values
        Checkpoint.CopyArray(Chk.mvarCP, Me.mvarCP)
        ' The characteristic values come in three sets, plain, Wave and Path, each made of the
        ' same CP, CM, BP and BM arrays. All four arrays of every set are copied, so the restored
        ' pipe never mixes characteristic values from the checkpoint with values from before the
        ' call; a further set would need all four of its copies added here.
        Checkpoint.CopyArray(Chk.mvarCM, Me.mvarCM)
        Checkpoint.CopyArray(Chk.mvarBP, Me.mvarBP)
        Checkpoint.CopyArray(Chk.mvarBM, Me.mvarBM)
        'copy the positive and negative wave characteristic values
        Checkpoint.CopyArray(Chk.mvarWaveCP, Me.mvarWaveCP)
        Checkpoint.CopyArray(Chk.mvarWaveCM, Me.mvarWaveCM)
        Checkpoint.CopyArray(Chk.mvarWaveBP, Me.mvarWaveBP)
        Checkpoint.CopyArray(Chk.mvarWaveBM, Me.mvarWaveBM)
        'copy the positive and negative path characteristic values
        Checkpoint.CopyArray(Chk.mvarPathCP, Me.mvarPathCP)
        Checkpoint.CopyArray(Chk.mvarPathCM, Me.mvarPathCM)
        Checkpoint.CopyArray(Chk.mvarPathBP, Me.mvarPathBP)
        Checkpoint.CopyArray(Chk.mvarPathBM, Me.mvarPathBM)

        'copy the global resistance
        Checkpoint.CopyArray(Chk.mvarRSec, Me.mvarRSec)

        'V/Vsm ratio
        Checkpoint.CopyArray(Chk.mvarVmVsmSecNew, Me.mvarVmVsmSecNew)
        Checkpoint.CopyArray(Chk.mvarVmVsmSecMin, Me.mvarVmVsmSecMin)
        Checkpoint.CopyArray(Chk.mvarVmVsmSecMax, Me.mvarVmVsmSecMax)
        Checkpoint.CopyArray(Chk.mvarVmVsmSecMinTime, Me.mvarVmVsmSecMinTime)
        Checkpoint.CopyArray(Chk.mvarVmVsmSecMaxTime, Me.mvarVmVsmSecMaxTime)

        'Im
        Checkpoint.CopyArray(Chk.mvarImSecNew, Me.mvarImSecNew)
        Checkpoint.CopyArray(Chk.mvarImSecMin, Me.mvarImSecMin)
        Checkpoint.CopyArray(Chk.mvarImSecMax, Me.mvarImSecMax)
        Checkpoint.CopyArray(Chk.mvarImSecMinTime, Me.mvarImSecMinTime)
        Checkpoint.CopyArray(Chk.mvarImSecMaxTime, Me.mvarImSecMaxTime)

        'ff for unsteady friction
        Checkpoint.CopyArray(Chk.mvarffactorSecNew, Me.mvarffactorSecNew)


        'Copy for Interior nodes
        Checkpoint.CopyArray(Chk.mvarPInteriorOld, Me.mvarPInteriorOld)
        ' Interior-node pressures are restored as an Old and New pair alone, through the same
        ' CopyArray call as the section arrays.
        Checkpoint.CopyArray(Chk.mvarPInteriorNew, Me.mvarPInteriorNew)

        ' These thermal arrays are not copied in place. Each checkpoint field is passed through
        ' ConvertToMultiDimArray, and the returned array is assigned to the pipe's field,
        ' replacing the old reference, so any other holder of the previous array no longer sees
        ' the pipe's current data.
        Me.mvarThermal_TemperatureNew = Checkpoint.ConvertToMultiDimArray(Chk.mvarThermal_TemperatureNew)
        Me.mvarThermal_TemperatureOld = Checkpoint.ConvertToMultiDimArray(Chk.mvarThermal_TemperatureOld)
        Me.mvarThermal_NetHeatToNode = Checkpoint.ConvertToMultiDimArray(Chk.mvarThermal_NetHeatToNode)
        ' The stability values are single numbers assigned directly, unlike the three converted
        ' arrays above, and come from the same checkpoint as those arrays.
        Me.mvarThermal_MaximumStabilityNumber = Chk.mvarThermal_MaximumStabilityNumber
        Me.mvarThermal_MaxTempStabilityViolation = Chk.mvarThermal_MaxTempStabilityViolation

        ' Inner and outer surface temperatures are restored as extremes with their times only, in
        ' Max, Min, MaxTime, MinTime order; each copy pairs the same field name on both sides, and
        ' any new copy here must keep that pairing.
        Checkpoint.CopyArray(Chk.mvarTemperatureInnerSurfSecMax, Me.mvarTemperatureInnerSurfSecMax)
        Checkpoint.CopyArray(Chk.mvarTemperatureInnerSurfSecMin, Me.mvarTemperatureInnerSurfSecMin)
        Checkpoint.CopyArray(Chk.mvarTemperatureInnerSurfSecMaxTime, Me.mvarTemperatureInnerSurfSecMaxTime)
        Checkpoint.CopyArray(Chk.mvarTemperatureInnerSurfSecMinTime, Me.mvarTemperatureInnerSurfSecMinTime)
        Checkpoint.CopyArray(Chk.mvarTemperatureOuterSurfSecMax, Me.mvarTemperatureOuterSurfSecMax)
        Checkpoint.CopyArray(Chk.mvarTemperatureOuterSurfSecMin, Me.mvarTemperatureOuterSurfSecMin)
        Checkpoint.CopyArray(Chk.mvarTemperatureOuterSurfSecMaxTime, Me.mvarTemperatureOuterSurfSecMaxTime)
        Checkpoint.CopyArray(Chk.mvarTemperatureOuterSurfSecMinTime, Me.mvarTemperatureOuterSurfSecMinTime)

        ' SavedResistanceMassFlow goes through CopyArray like the section arrays rather than plain
        ' assignment, so it follows the same copy rule as they do.
        Checkpoint.CopyArray(Chk.SavedResistanceMassFlow, Me.SavedResistanceMassFlow)

        ' The HPT maximum and minimum static pressures, including the at-end variants, are single
        ' values assigned directly, so they start again from the checkpoint's values.
        Me.HPTMaxStatPress = Chk.HPTMaxStatPress
        Me.HPTMaxStatPressAtEnd = Chk.HPTMaxStatPressAtEnd
        Me.HPTMinStatPress = Chk.HPTMinStatPress
        Me.HPTMinStatPressAtEnd = Chk.HPTMinStatPressAtEnd

        ' Connector pressure and mass flow, and mvarHToP below, are assigned directly and are the
        ' last fields this method restores.
        Me.ConnectorPressure = Chk.ConnectorPressure
        Me.ConnectorMassFlow = Chk.ConnectorMassFlow

        Me.mvarHToP = Chk.mvarHToP
    End Sub


    ''' <summary>
    ''' Gets the special condition options available for the pipe.
    ''' </summary>
    Public ReadOnly Property SpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
        Get
            ' The dictionary is built only on the first read and cached in
            ' mvarSpecialConditionOptions. Every later read returns that same instance, so a
            ' caller that adds or removes entries changes what all other callers see.
            If Me.mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
                ' When Common_Mod.GetAppNumber("") returns 9 or 20, the dictionary is left empty.
                ' Because it is then no longer Nothing, it is never rebuilt, even if the app
                ' number would later give a different answer. For any other number, such as 1,
                ' both None and Closed are added. The second GetAppNumber call runs only when the
                ' first result is not 9, because AndAlso short-circuits.
                If Common_Mod.GetAppNumber("") <> 9 AndAlso Common_Mod.GetAppNumber("") <> 20 Then
                    ' Dictionary.Add throws on a duplicate key, but these two keys are distinct
                    ' and are added only once, since this block runs only while the cached field
                    ' is Nothing.
                    mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_NONE, "None")
                    mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_CLOSED, "Closed")
                End If
            End If
            ' Callers get an empty dictionary, never Nothing, when the app number excluded the two
            ' entries.
            Return mvarSpecialConditionOptions
        End Get
    End Property


    ''' <summary>
    ''' Radial node kinds with explicit values 0 to 4, running from Fluid through the surface and
    ''' solid kinds to ExternalSurface. Code that stores or compares these as integers depends on
    ''' the numbers, so a new kind should take a new value rather than renumber the existing ones.
    ''' </summary>
    Private Enum ThermalRadialNodeType As Integer
        Fluid = 0
        InternalSurface = 1
        SolidInterior = 2
        SolidInterface = 3
        ExternalSurface = 4
    End Enum

    ''' <summary>
    ''' Every member has an explicit number, and the numbering has gaps (23, 29, 39 and 44 to 50 are
    ''' among the unused values), so a member's value cannot be inferred from its position. A new
    ''' member needs an unused number, and changing an existing number changes which item that value
    ''' identifies wherever it is stored or compared.
    ''' </summary>
    Private Enum pipelistItems As Integer
        pipelistName = 1
        pipelistShow = 2
        pipelistSpecial = 3
        pipelistMaterial = 4
        pipelistSize = 5
        pipelistType = 6
        pipelistLength = 7
        pipelistGeometry = 8
        pipelistID = 9
        pipelistDefined = 10
        pipelistRoughness = 11
        pipelistNumParallelPipes = 12
        pipelistLosses = 13
        pipelistSysProps = 14
        pipelistSysPropPress = 15
        pipelistSysPropTemp = 16
        pipelistSysPropDen = 17
        pipelistSysPropVisc = 18
        pipelistSysPropVP = 19
        pipelistSysPropBulkMod = 20
        pipelistSysPropU = 21
        pipelistSysPropHCoef = 22
        pipelistHTArea = 24
        pipelistHTModel = 25
        pipelistAmbTemp = 26
        pipelistHeatFlux = 27
        pipelistInitFlow = 28
        pipelistOptFlag = 30
        pipelistOptSize = 31
        pipelistOptConstraint = 32
        pipelistOptLink = 33
        pipelistCostDBsUsed = 34
        pipelistCostMultMaterial = 35
        pipelistCostMultAddLoss = 36
        pipelistCostMultInstall = 37
        pipelistCostMultMaint = 38
        pipelistJunctions = 40
        pipelistShowOnWksp = 41
        pipelistShowInOutput = 42
        pipelistShowOnVR = 43
        pipelistDesignFactorHeatTransfer = 51
        pipelistDesignAlert = 52
        pipelistDesignFactor = 53
        pipelistDesignFactorLoss = 54
        pipelistOuterPipeID = 55
        pipelistInnerPipeOD = 56
        pipelistFlowArea = 57
        pipelistWetPerimiter = 58
        pipelistCoilDia = 59
        pipelistViscModel = 60
        pipelistStockType = 61
        pipelistViscConst1 = 62
        pipelistViscConst2 = 63
        pipelistViscConst3 = 64
        pipelistViscConst4 = 65
        pipelistDuctWidth = 66
        pipelistDuctHeight = 67
        pipelistStaticBoundary = 69
        pipelistHTResistance = 70
        pipelistConductivityUnits = 71
        pipelistThicknessUnits = 72
        pipelistResistanceGeometry = 73
        pipelistPipeColor = 75
        pipelistPipeStype = 76
        pipelistPipeThickness = 77
        pipelistNotes = 98
        pipelistClosedBy = 99
        pipelistServiceStart = 101
        pipelistServiceEnd = 102
        pipelistScalingFactor = 104
        pipelistScaledHydDiameter = 105
        pipelistInsulationType = 106
        pipelistInsulationSource = 107
        pipelistInsulationThickness = 108
        pipelistOptZeroInitalCost = 110
        pipelistPartialFull = 121
        pipelistWallThickness = 130
        pipelistModulusElasticity = 131
        pipelistPoissonRatio = 132
        pipelistRestraintType = 133
        pipelistRestraintValue = 134
        pipelistWavespeed = 135
        pipelistWavespeedSource = 136
        pipelistImpedance = 137
        pipelistNumThermalSections = 138
        pipelistReferencePressure = 139
        pipelistEquivalentLengths = 140
        pipelistFluidVelocity = 141
        pipelisetAmbientFluid = 142
        pipelistBuriedPipeDepth = 143
        pipelistHeatTrace = 144
        pipelistRockSoilRigidity = 145
        pipelistTraceType = 146
        pipelistPowerPerLen = 147
        pipelistNumTurnsPerLen = 148
        pipelistNumTransSections = 149
        pipelistIsJctConnector = 150
        pipelistUseTemperatureOverride = 151
        pipelistNumIntermediateElevations = 152
        pipelistShowEquivalentLengths = 153
        pipelistEquivalentLengthUnits = 154
        ''' <summary>
        ''' 155 is the highest value in use, so a member added after this one would take an unused
        ''' number such as 156.
        ''' </summary>
        pipelistBuriedPipeWaveSpeedIncrease = 155
    End Enum

End Class
