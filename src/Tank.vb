Option Strict Off
Option Explicit On

Partial Friend Class Tank

    'Transient solution variables
    Public FlowRateOut As Double

    Public LastElevation As Single 'tank elevation in feet
    Public LastPressure As Double 'tank static pressure (psi)

    'Variables added within Module for transient routine solutions
    Private mvarLiquidHeightFt As Single 'liquid height used in transient routines
    Private mvarLiquidHeightPreviousTimeFt As Single 'liquid height at the previous time used in transient routines
    Private mvarLiquidElevationFt As Double
    Private mvarLiquidElevationPreviousTimeFt As Double
    Public LiquidElevationNewFt As Single
    Public LiquidElevationOldFt As Single
    Public LastGasVolumeFt3 As Single
    Public LastLiquidVolumeFt3 As Single
    Public LastLiquidOverflowed As Boolean
    Public LevelChangeNew As Single
    Public LevelChangeOld As Single
    Public TankDrainedFlag As Boolean
    Public TankDrainedTime As Single

    'Solver Variables
    Public TransientTankPressure As Double 'static pressure
    Public TransientTankTemperature As Double
    Public TransientTankDensity As Double
    Public TransientTankMass As Double
    Public TransientInternalEnergy As Double
    Public TransientVolume As Double
    Public TransientHeatRate As Double
    Public TransientMassInflow As Double
    Public TransientEnergyInflow As Double

    'Data variables from TReactor.rea and Property Fields
    Public DepthUnits As String
    Public SurfacePressure As Single 'pressure on top of tank/reactor (gauge)
    Public SurfacePressureUnits As String
    Public Density As Single 'density used if BalanceEnergy <> 0
    Public DensityUnits As String
    Public Temperature As Single 'temperature used if BalanceEnergy <> 0
    Public TemperatureUnits As String
    Public BalanceEnergy As Integer 'flag to balance energy
    Public BalanceConcentration As Integer 'flag to balance concentration
    Public UsePipeElevation As Integer 'flag to make elevation of tank bottom be the same as pipe elevation
    Public TankType As Integer 'Flag to indicate reservoir, open or closed tank
    Public LiquidSurfaceType As Integer
    '                0 = liquid elevation
    '                1 = liquid height above tank bottom
    Public LiquidElevation As Single 'liquid elevation or liquid height in feet or
    Public LiquidElevationUnits As String
    Public KnownParametersInitially As Integer 'Flag to indicate parameters known
    '                0 = reference pressure
    '                1 = surface pressure
    Public TankElevationBottom As Single 'tank bottom elevation in ft
    Public TankElevationBottomUnits As String
    Public TankHeight As Single 'tank height in feet
    Public TankHeightUnits As String
    Public UseTankVolumeData As Integer 'Flag to determine if tank volume data is used instead of area
    Private mvarTankVolumeData As RawDataSet
    Public PolytropicConstant As Single
    Public PressureMax As Single 'tank maximum pressure (psi)
    Public PressureMaxUnits As String
    Public PressureMin As Single
    Public PressureMinUnits As String 'tank minimum pressure (psi)
    Public TankArea As Single 'tank area in feet squared
    Public TankAreaUnits As String
    Public HeatType As Integer 'Flag to indicate heat type
    '           0 = do not solver heat
    '           1 = heat transfer solver
    '           2 = use tracer data files to determine heat added or removed
    Public InitialTankVolume As Single 'Liquid Volume in Finite Volume Tank at time = 0
    Public InitialTankVolume_Units As String
    Public InitialTankVolumeSolver As Single 'Liquid Volume in Finite Volume Tank at time = 0, computed from DDElevationOld or DDParam
    Public FiniteTankHeat_Units As String
    Public FiniteTankThermodynamics As FiniteTankThermodynamicType
    Public KnownInitialConditions As Boolean 'If false, run steady state at beginning of transient dialog box
    Public UseHighAccuracyTransientMethod As Boolean 'Flag for high accuracy volume solver for finite tanks
    Public Trans_Pressure_Guess As Double
    Public Trans_Temperature_Guess As Double
    Public Trans_NetMassIn_Guess As Double
    Public Trans_NetEnergyIn_Guess As Double
    Public Trans_Rho_Guess As Double
    Public Trans_EnergyDens_Guess As Double
    Public Trans_NetMassIn_Guess_dP As Double
    Public Trans_NetEnergyIn_Guess_dP As Double
    Public Trans_Rho_Guess_dP As Double
    Public Trans_EnergyDens_Guess_dP As Double
    Public Trans_NetMassIn_Guess_dT As Double
    Public Trans_NetEnergyIn_Guess_dT As Double
    Public Trans_Rho_Guess_dT As Double
    Public Trans_EnergyDens_Guess_dT As Double
    Public Enum FiniteTankGuessStage
        OriginalGuess
        AfterPressure
        AfterTemperature
        AfterVolume
    End Enum
    Public Trans_Guess_Stage As FiniteTankGuessStage
    Public Trans_Converged As Boolean
    Public Trans_Num_Iterations As Integer
    Public InitialConc() As Double 'used if concentration balancing (BalanceConcentration = 1)
    Public ConcsDiff As Boolean
    Public ConcsDiffAtTime As Single
    Private mvarOptimizeFlag As Integer
    Public JctCostDBDesc As String
    Public PctDependentValues As Integer
    Private mvarTransientSpecialCondition As Integer
    Public AbsoluteTime As Integer
    Public TransientModel As Integer
    Public FluidName As String
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray
    Public TankDensity As Single '@ CONVERTED TO NEWTONS (UNITS)/(VOLUME UNITS)
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasCostData As Boolean
    Public JctHasConstraints As Boolean
    Public JctTypeName As String 'tank, node, demand, reservoir
    Public JctTypeVerNum As Integer
    Public JctSupportsSpecialCondition As Boolean
    Public JctHasEvents As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctDirectionalType As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public NumTransientOutput As Integer 'This is the number of output arrays allocated in the TRANOUT array
    Public NumTransientDataTypes As Integer 'This is the actual number of data values used for a given junction type
    Public NumJctTypePopUpLines As Integer
#Region "Solver Classic variables used for printing (Preserve for now)"
    Private mvarStoredSurfacePressure As Single 'pressure on top of tank/reactor (solver units)
    Private mvarStoredTemperature As Single
#End Region
    Public SurfacePressureSteady As Single 'used only for steady state solution (solver units)
    Public TemperatureSteady As Double
    Public VolumeSteady As Double 'volume of liquid in the tank or reactor (solver units)
    Public TransientExists As Boolean 'True if significant transient data or event
    Public BottomTankElevationFt As Single 'tank bottom elevation in feet
    Public TankHeightFt As Single 'tank height in feet
    Public LiquidHeightSteady As Single 'liquid height at the start of the steady state run used for special conditions and display
    Public LiquidElevationSteady As Single 'liquid elevation at the start of the steady state run used for special conditions and display
    Private mvarResistanceIn() As Single
    Private mvarResistanceOut() As Single
    Public ResistanceDataExists As Boolean
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer 'Number of pipes with IVolTankPipes data associated with tank type junctions
    Private mvarMaxNumPipes As Integer 'allows for PipeIndex to be correctly indexed for pipes added later
    Private mvarK_In() As Single
    Private mvarK_Out() As Single
    Private mvarLossType() As Integer
    Private mvarR_D() As Single
    Private mvarPipeDepthElev() As Single 'pipe center elevation in feet
    Private mvarPipeDepthFt() As Single 'pipe center depth in feet, mvarPipeElevFt always calculated with Tank Elevation
    Private mvarPipeElevFt() As Single 'bernoulli elevation
    Private mvarPipeDepthFtSteady() As Single
    Private mvarPipeHydroPressurePsid() As Single 'hydrostatic pressure in psi
    Public TankOverflowFlag As Boolean
    Public TankOverflowTime As Single
    Public SurfacePressureSolver As Single 'pressure on top of tank/reactor (solver units)
    Public SurfacePressureSolverPreviousTime As Single 'pressure on top of tank/reactor (solver units)
    Public TemperatureSolver As Single
    Public TankAreaFt2 As Single 'area in feet squared
    Public IsReferencePressure As Boolean
    Public PressureMaxSolver As Single 'tank maximum pressure (solver units)
    Public PressureMinSolver As Single 'tank minimum pressure (solver units)
    Public StartIndex As Integer 'start index for steady and unsteady numerical integration
    Private mvarNumPropDefs As Integer 'number of property definitions for the tank, including those correlated from the fluid molecular weight
    Private mvarPropDefString() As String 'numeric property definitions
    Private mvarPropDefStatus() As Integer 'property definition status depending upon the units, correlation, or if not defined at all
    Public UpdateDensityWithTemperature As Boolean 'True when user directly changes density property or heat added for NonHeatTransfer
    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)

    Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        'This routine transfers the data computed during the solution or restores user input values
        'Note that T_FileNames.vb or the shape files read parameter index numbers from either the XCONSOLE.FIL, XTRAN.FIL, or the Element .PIP files
        'GSCParameter is used to distinguish the input label to be used since the same routine can be called for several intermediate GSC output lables
        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeXTS Then
            If TransientExists Then
            Else 'Steady state data
            End If 'IsTransient
        End If 'XTS outputs

        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
            ' Each parameter has a single stored slot. A call with ResetFlag True restores the
            ' user value saved by the last call with ResetFlag False. Two overwriting calls in a
            ' row without a reset would save the solver value and lose the user's input.
            Select Case GSCParameter
                Case 1
                    If Not ResetFlag Then
                        ' The user value is saved before it is overwritten, so the reset call can
                        ' put it back.
                        mvarStoredSurfacePressure = SurfacePressure
                        SurfacePressure = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else 'set temporary values back for the next iteration
                        SurfacePressure = mvarStoredSurfacePressure
                    End If
                Case 2
                    If Not ResetFlag Then
                        mvarStoredTemperature = Temperature
                        Temperature = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else 'set temporary values back for the next iteration
                        Temperature = mvarStoredTemperature
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns a solver value converted to the user's units for the GSC parameters. Any other
    ''' request returns 0.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        'This routine returns the value of a parameter defined by GSCParameter
        'It is only called by the GSC routine, so it is using the variables from T_CD.FIL
        'This routine was created because of the overhead of the current ACSL interface to GSC
        'This routine is needed only when the data need to be converted to alternative units
        'GSCParameter is used to distinguish the input label to be used since the same routine can be called for several intermediate GSC output lables

        Dim ConvertedValue As Single

        'Initialize return units to blank so that no units are returned for the GetSolverValueInUserUnits
        'if a units type variable is not set by one of the Case statements below
        ReturnUnits = ""
        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeXTS Then
            If TransientExists Then 'Unsteady relationship
            Else 'Steady state data
            End If 'IsTransient
        End If

        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
            'GSC can also call this Module to get parameters that are needed for intermediate calculations
            'only if parameters are assumed constant

            Select Case GSCParameter
                Case 1 'SurfPres
                    SolverValue = SurfacePressureSolver
                    ' Ambient pressure is taken at the initial liquid elevation and is passed to
                    ' the conversion so that gauge units can be produced.
                    Dim PAmbient As Single = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelInitial), 0)
                    ConvertedValue = Units_Mod.ConvertPressure(SolverValue, "", SurfacePressureUnits, PAmbient)
                    ReturnUnits = SurfacePressureUnits
                Case 2
                    SolverValue = TemperatureSolver
                    ConvertedValue = Units_Mod.ConvertTemperature(SolverValue, "", TemperatureUnits)
                    ReturnUnits = TemperatureUnits
            End Select 'GSCParameter
        End If 'Calling with GSC
        GetSolverValueInUserUnits = ConvertedValue
    End Function


    ''' <summary>
    ''' Converts the user inputs into solver-unit starting values for pressure, limits, heights,
    ''' volumes and temperature.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        'This routine assumes that the data have already been checked and are clean
        'This routine sets the initial solver values in solver units so that they can be changed later

        ConcsDiff = False
        ConcsDiffAtTime = -1.0#
        'Change the conc depths when time step changes.
        If KnownParametersInitially = 0 Then 'reference pressure
            ' Only 0 sets a reference pressure. Values 1 and 2 both give False.
            IsReferencePressure = True
        Else
            IsReferencePressure = False
        End If
        Dim PAmbient As Single
        'Set these intially to dummy values if the Classic inputs have been deleted.
        If KnownInitialConditions Then
            ' When KnownInitialConditions is False, neither surface pressure is set here, and both
            ' keep their earlier values.
            If KnownParametersInitially = 2 Then  'Reference pressure is user input for both steady state and transient
                ' In this case the start is one atmosphere in solver units, and SurfacePressure is
                ' ignored.
                SurfacePressureSteady = Units_Mod.ConvertPressure(1, "atm", "", -1)
                SurfacePressureSolver = SurfacePressureSteady
            Else 'Surface pressure is user input 
                ' Ambient pressure at the initial liquid elevation is needed to convert a gauge
                ' surface pressure.
                PAmbient = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelInitial), 0)
                SurfacePressureSteady = Units_Mod.ConvertPressure(SurfacePressure, SurfacePressureUnits, "", PAmbient)
                SurfacePressureSolver = SurfacePressureSteady
            End If
        End If
        ' Kept ahead of the TankType block below, which reads mvarLiquidHeightFt.
        SetInitialElevationData() 'calculate output values in user units

        'Set Surge Mode Solver and Classic; they may be changed during solution
        PressureMaxSolver = -1
        PressureMinSolver = -1
        'Calculate tank area and height ONLY FOR finite volume tanks WITHOUT volume data (as they cannot change).
        Select Case TankType
            Case 1, 2 'Finite Volume tank or Closed tank
                TankHeightFt = TankHeight * Units_Mod.Convert_To_Feet(TankHeightUnits)
                If UseTankVolumeData = 0 Then 'Variable tank area
                    TankAreaFt2 = TankArea * Units_Mod.Convert_To_Feet_Squared(TankAreaUnits)
                    ' For example, 10 ft2 at a liquid height of 4 ft gives 40 ft3.
                    LastLiquidVolumeFt3 = TankAreaFt2 * mvarLiquidHeightFt
                Else 'Tank volume data
                    'Only need to set up volume data once at the beginning of the solution
                    TankAreaFt2 = 0 'This will be determined by the tank volume data
                    ' This has to run before the table is read by the interpolation and
                    ' GetMaxXValue calls below.
                    TankVolumeData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                    LastLiquidVolumeFt3 = TankVolumeData.GetInterpolatedValueSolverUnits(mvarLiquidHeightFt, 1, True, 0, False, False, False)
                    ' The user's TankHeight is replaced by the largest X value in the volume
                    ' table, and that value is still scaled by TankHeightUnits.
                    TankHeight = TankVolumeData.GetMaxXValue
                    TankHeightFt = TankHeight * Units_Mod.Convert_To_Feet(TankHeightUnits)
                End If 'UseArea

                If TankType = 2 Then
                    If UseTankVolumeData = 0 Then 'variable tank area
                        ' Gas volume is the unfilled part of the tank. For example, 10 ft2 in a 12
                        ' ft tank with 4 ft of liquid gives 80 ft3.
                        LastGasVolumeFt3 = TankAreaFt2 * (TankHeightFt - mvarLiquidHeightFt)
                    Else
                        LastGasVolumeFt3 = TankVolumeData.GetVolumeAboveTotal(mvarLiquidHeightFt, 1)
                    End If 'UseArea

                    PAmbient = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelInitial), 0)
                    If CommonStrings.UnitsExist(PressureMaxUnits) Then
                        PressureMaxSolver = Units_Mod.ConvertPressure(PressureMax, PressureMaxUnits, "", PAmbient)
                        ' A maximum that converts to zero falls back to -1, the same as an unset
                        ' maximum. The minimum has no such mapping, so a zero minimum stays 0.
                        If PressureMaxSolver = 0 Then PressureMaxSolver = -1
                    End If
                    If CommonStrings.UnitsExist(PressureMinUnits) Then
                        PressureMinSolver = Units_Mod.ConvertPressure(PressureMin, PressureMinUnits, "", PAmbient)
                    End If
                End If
        End Select 'setting up tank height and area for variable area tank

        StartIndex = 0

        ' A special condition of 1 or more forces TransientExists to False regardless of the data.
        ' Otherwise mvarTransientData must have element 0.
        If Not (TransientSpecialCondition < 1) Then 'check for a freely draining tank (with a ramp P-23544)
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).YDataVaries(1)
        End If

        'If Classic inputs get deleted in Surge Mode, need to have dummy variables set up.
        If CommonStrings.UnitsExist(TemperatureUnits) Then
            ' Without temperature units, TemperatureSolver keeps its earlier value.
            TemperatureSolver = Units_Mod.ConvertTemperature(Temperature, TemperatureUnits, "")
        End If

        'Set up deep copies for tracking when element output is solved.
        SurfacePressureSolverPreviousTime = SurfacePressureSolver
    End Sub

    ''' <summary>
    ''' Rebuilds the per-pipe inflow and outflow resistances and resets the drain and overflow
    ''' tracking before a transient run. It may be called more than once, and each call starts from
    ''' cleared arrays.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        'Set up the options for the tank and pipe parameters for the transient model
        'Call This routine from both the Transient form and for transient solver
        'This routine is called directly from the Zoom Form.

        TankDrainedFlag = False
        TankDrainedTime = 0
        TankOverflowFlag = False
        TankOverflowTime = 0

        Dim kTank As Integer

        ResistanceDataExists = False

        Dim PAmbient As Single = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelInitial), 0)

        Dim kPipe As Integer
        Dim Resist As Single

        With GlobalDeclarations.JctObj(ParentJctIndex)

            ' With no pipes, the routine leaves before StartIndex and TransientExists are reset
            ' below, so those keep their earlier values. The drained and overflow flags above have
            ' already been cleared.
            If .NumberOfPipes = 0 Then
                Exit Sub
            End If

            ' ReDim takes an upper bound, so each array holds NumberOfPipes + 1 slots. The loop
            ' fills from index 1 and slot 0 stays zero. Without Preserve, earlier values are
            ' discarded on every call.
            ReDim mvarResistanceIn(.NumberOfPipes)
            ReDim mvarResistanceOut(.NumberOfPipes)

            'Determine pipe resistance
            For kTank = 1 To .NumberOfPipes
                ' kTank is the pipe's slot on this junction and indexes the tank arrays. kPipe
                ' indexes PipeObj.
                kPipe = .PipeIndex(kTank)
                If .PipeIndexSigned(kTank) > 0 And GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe = 0 Then
                    ' Both resistances here share one expression and differ only in K_In versus
                    ' K_Out. Each scales linearly with DesignFactor and the loss factor and
                    ' inversely with rho and the square of the reduced flow area, so halving the
                    ' area quadruples the resistance. The Double literals keep the division in
                    ' Double, so a zero rho or area gives an infinite or NaN value rather than an
                    ' exception.
                    mvarResistanceIn(kTank) = CSng(.DesignFactor * K_In(kTank) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * ((GlobalDeclarations.PipeObj(kPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) ^ 2)))
                    mvarResistanceOut(kTank) = CSng(.DesignFactor * K_Out(kTank) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * ((GlobalDeclarations.PipeObj(kPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) ^ 2)))
                ' The values match the branch above. With OutputFlowPipe at zero, the sign of the
                ' pipe index does not change the result.
                ElseIf .PipeIndexSigned(kTank) < 0 And GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe = 0 Then
                    mvarResistanceIn(kTank) = CSng(.DesignFactor * K_In(kTank) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * ((GlobalDeclarations.PipeObj(kPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) ^ 2)))
                    mvarResistanceOut(kTank) = CSng(.DesignFactor * K_Out(kTank) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * ((GlobalDeclarations.PipeObj(kPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) ^ 2)))
                ElseIf Math.Sign(.PipeIndexSigned(kTank)) <> Math.Sign(GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe) Then
                    'Values different get switched in, so switch them back before recalculating Resistance values.
                    mvarResistanceIn(kTank) = CSng(SolveMod.RJct(ParentJctIndex, kPipe, GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe, 0, -1, 0, False, False))
                    ' When the signs differ, In uses OutputFlowPipe as given and Out uses its
                    ' negation.
                    mvarResistanceOut(kTank) = CSng(SolveMod.RJct(ParentJctIndex, kPipe, -GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe, 0, -1, 0, False, False))
                Else
                    ' The signs agree here, so In is evaluated with OutputFlowPipe negated and Out
                    ' with it unchanged, the reverse of the branch above. A zero signed index with
                    ' a zero OutputFlowPipe also lands here, since Math.Sign returns 0 for both.
                    mvarResistanceIn(kTank) = CSng(SolveMod.RJct(ParentJctIndex, kPipe, -GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe, 0, -1, 0, False, False))
                    mvarResistanceOut(kTank) = CSng(SolveMod.RJct(ParentJctIndex, kPipe, GlobalDeclarations.PipeObj(kPipe).OutputFlowPipe, 0, -1, 0, False, False))
                End If

                ' Once any pipe has a positive In or Out resistance the flag stays True. It is
                ' cleared only at the top of this routine, so it covers every pipe from this call.
                If ResistanceDataExists = False Then
                    If mvarResistanceIn(kTank) > 0 Or mvarResistanceOut(kTank) > 0 Then ResistanceDataExists = True
                End If

                ' mvarPipeDepthFt is not resized here, so it must already hold at least
                ' NumberOfPipes + 1 slots.
                mvarPipeDepthFt(kTank) = PipeDepth(kTank)
            Next kTank
        End With

        StartIndex = 0

        ' This must stay the same as the test in SetupInitialSolverData, because whichever routine
        ' runs last sets TransientExists.
        If Not (TransientSpecialCondition < 1) Then 'Need to check for a freely draining tank with a ramping special condition (P-23544)
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).YDataVaries(1)
        End If
    End Sub

End Class
