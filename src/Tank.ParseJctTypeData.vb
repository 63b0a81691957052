' Reads a tank junction's settings from a delimited data string and turns them into the working
' values the solver uses. InitializeJctType must run first: it sizes the per-pipe arrays, creates
' the tank-volume and transient data sets and sets defaults. ParseJctTypeData then overwrites
' those defaults field by field through a shared IPos cursor. After reading, it fixes the
' transient Y units, applies type conversions for older files and calls SetInitialElevationData,
' which derives liquid elevation, height, density, and each pipe's depth and pressure. The
' Resistance property gives per-pipe loss terms, either computed from K values under the TV_Simple
' and TV_Brunone friction models or taken from stored arrays.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.IO

Partial Friend Class Tank

#Region "Methods"

    ''' <summary>
    ''' Fields are read strictly in the order written below. Each Get*Data call takes the next field
    ''' from DataString at IPos and passes ErrFlag through, so inserting, removing or reordering a
    ''' read shifts every later field. CustomJctDataOnly True skips the per-pipe loss data, the
    ''' optimize and cost fields, the whole transient and event block and the unit fixups, and reads
    ''' only the shared tank fields. OrigFileAppNum and DataStringVersion are used only after
    ''' reading, to adjust TankType and the liquid elevation.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer,
                    ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean,
                    ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer,
                    Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent,
                    Optional ByRef ConvertFromVer As Single = 0)

        'Get all data for jct type from string

        If EXE_Mode Then
            ' In EXE_Mode a failing statement does not stop parsing; execution resumes at the next
            ' statement, and later reads continue from wherever IPos then stands.
            On Error Resume Next
        End If

        Dim I As Integer
        Dim TempString As String
        Dim XG As Single
        Dim eTime As Integer
        Dim UsingTWRSSim As Boolean

        ' UsingTWRSSim is set False here and not changed below, so every block guarded by it is
        ' read.
        UsingTWRSSim = False

        'Read Input Data
        If CustomJctDataOnly = False Then
            ' One group of five values per pipe, indexed from 1. mvarK_In and the other per-pipe
            ' arrays must already be sized to at least NumJctTypePipes by InitializeJctType, or
            ' the indexed store fails.
            For I = 1 To NumJctTypePipes
                Call GetSingleData(DataString, IPos, SepType, mvarK_In(I), ErrFlag)
                Call GetSingleData(DataString, IPos, SepType, mvarK_Out(I), ErrFlag)
                If UsingTWRSSim = False Then
                    Call GetIntegerData(DataString, IPos, SepType, mvarLossType(I), ErrFlag)
                    Call GetSingleData(DataString, IPos, SepType, mvarR_D(I), ErrFlag)
                    Call GetSingleData(DataString, IPos, SepType, mvarPipeDepthElev(I), ErrFlag)
                End If
            Next I
        End If

        If UsingTWRSSim = False Then
            Call GetSingleData(DataString, IPos, SepType, XG, ErrFlag)
            ' DepthUnits later decides, in SetInitialElevationData, whether per-pipe depths and
            ' pressures are computed at all.
            Call GetStringData(DataString, IPos, SepType, DepthUnits, ErrFlag)
        End If

        Call GetSingleData(DataString, IPos, SepType, SurfacePressure, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, SurfacePressureUnits, ErrFlag)

        If UsingTWRSSim = False Then
            Call GetSingleData(DataString, IPos, SepType, Density, ErrFlag)
            Call GetStringData(DataString, IPos, SepType, DensityUnits, ErrFlag)
        End If

        Call GetSingleData(DataString, IPos, SepType, Temperature, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, TemperatureUnits, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, BalanceEnergy, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, BalanceConcentration, ErrFlag)
        ' UsePipeElevation = -1 later makes SetInitialElevationData treat each mvarPipeDepthElev
        ' entry as a pipe elevation rather than a depth.
        If UsingTWRSSim = False Then Call GetIntegerData(DataString, IPos, SepType, UsePipeElevation, ErrFlag)

        If CustomJctDataOnly = False And UsingTWRSSim = False Then
            Call GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            Call GetStringData(DataString, IPos, SepType, TempString, ErrFlag)
            ' The cost description is stored as the result of CommonStrings.AddFluidComma, not as
            ' the raw field; FluidName below is handled the same way.
            JctCostDBDesc = CommonStrings.AddFluidComma(TempString)
        End If

        Call GetStringData(DataString, IPos, SepType, TempString, ErrFlag)
        FluidName = CommonStrings.AddFluidComma(TempString)

        ' TankType, LiquidSurfaceType, KnownParametersInitially and the elevation fields with
        ' their units are the inputs that SetInitialElevationData combines at the end of this
        ' method.
        Call GetIntegerData(DataString, IPos, SepType, TankType, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, LiquidSurfaceType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, LiquidElevation, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, LiquidElevationUnits, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, KnownParametersInitially, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TankElevationBottom, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, TankElevationBottomUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TankHeight, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, TankHeightUnits, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, UseTankVolumeData, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TankArea, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, TankAreaUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, PolytropicConstant, ErrFlag)

        ' The volume table is emptied and reset before ParseDataSetData fills it, so points from
        ' an earlier parse cannot remain. It reads from the same IPos, so it must stay at this
        ' spot in the sequence.
        Call ClearAllTankVolumeData()
        mvarTankVolumeData.ParseDataSetData(DataString, IPos, True)

        If CustomJctDataOnly = False Then
            Call GetIntegerData(DataString, IPos, SepType, TransientModel, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(NONTIMED), ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(TIMED), ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
            ' Two event slots, indexes 0 and 1, each read as eight fields in this fixed order.
            For eTime = 0 To 1
                Call GetIntegerData(DataString, IPos, SepType, mvarEventParameter(eTime), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarEventOperator(eTime), ErrFlag)
                Call GetSingleData(DataString, IPos, SepType, mvarEventValue(eTime), ErrFlag)
                Call GetStringData(DataString, IPos, SepType, mvarEventValueUnits(eTime), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(eTime), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(eTime), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(eTime), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(eTime), ErrFlag)
            Next eTime

            ' Both transient tables are cleared with default units before parsing: first the
            ' non-timed one, then the timed one, matching their order in the string.
            Call ClearAllTransientData(NONTIMED)
            mvarTransientData(NONTIMED).ParseDataSetData(DataString, IPos, True)
            Call ClearAllTransientData(TIMED)
            mvarTransientData(TIMED).ParseDataSetData(DataString, IPos, True)

            If CustomJctDataOnly = False Then
                Call GetSingleData(DataString, IPos, SepType, PressureMax, ErrFlag)
                Call GetStringData(DataString, IPos, SepType, PressureMaxUnits, ErrFlag)
                Call GetSingleData(DataString, IPos, SepType, PressureMin, ErrFlag)
                Call GetStringData(DataString, IPos, SepType, PressureMinUnits, ErrFlag)
            End If

        End If

        ' These finite-tank fields are read whether or not CustomJctDataOnly is set.
        Call GetIntegerData(DataString, IPos, SepType, HeatType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, InitialTankVolume, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, InitialTankVolume_Units, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, FiniteTankThermodynamics, ErrFlag)
        Call GetBooleanData(DataString, IPos, SepType, UpdateDensityWithTemperature, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, FiniteTankHeat_Units, ErrFlag)
        Call GetBooleanData(DataString, IPos, SepType, KnownInitialConditions, ErrFlag)
        Call GetBooleanData(DataString, IPos, SepType, UseHighAccuracyTransientMethod, ErrFlag)

        ' After parsing, the dependent Y units of each transient table that holds points are
        ' overwritten from the tank's own unit fields, chosen by TankType and TransientModel.
        ' Empty tables keep the None set by ClearAllTransientData, and a TankType outside the
        ' three cases leaves all units as parsed.
        If CustomJctDataOnly = False Then
            'Check to make sure that transient data is in correct units
            Select Case TankType
                Case TT_CLOSED
                    ' For TT_CLOSED, TransientModel 1 pairs the tables with LiquidElevationUnits
                    ' and 2 with SurfacePressureUnits. Model 3 only calls WriteLog, and any other
                    ' value leaves the units unchanged.
                    If TransientModel = 1 Then 'Levels is being used
                        If mvarTransientData(NONTIMED).NumDataPoints > 0 Then
                            mvarTransientData(NONTIMED).YUnits(TRANS_DEP_VAR) = LiquidElevationUnits
                        End If
                        If mvarTransientData(TIMED).NumDataPoints > 0 Then
                            mvarTransientData(TIMED).YUnits(TRANS_DEP_VAR) = LiquidElevationUnits
                        End If
                    ElseIf TransientModel = 2 Then 'pressures being used
                        If mvarTransientData(NONTIMED).NumDataPoints > 0 Then
                            mvarTransientData(NONTIMED).YUnits(TRANS_DEP_VAR) = SurfacePressureUnits
                        End If
                        If mvarTransientData(TIMED).NumDataPoints > 0 Then
                            mvarTransientData(TIMED).YUnits(TRANS_DEP_VAR) = SurfacePressureUnits
                        End If
                    ElseIf TransientModel = 3 Then   'table lookup
                        Call WriteLog()

                    End If
                ' Type 1 always uses SurfacePressureUnits, whatever TransientModel holds.
                Case 1

                    If mvarTransientData(NONTIMED).NumDataPoints > 0 Then
                        mvarTransientData(NONTIMED).YUnits(TRANS_DEP_VAR) = SurfacePressureUnits
                    End If
                    If mvarTransientData(TIMED).NumDataPoints > 0 Then
                        mvarTransientData(TIMED).YUnits(TRANS_DEP_VAR) = SurfacePressureUnits
                    End If
                Case 2
                    ' Type 2 leaves the units untouched when FiniteTankThermodynamics is
                    ' KnownHeatAndVolume; otherwise both non-empty tables take PressureMaxUnits.
                    If FiniteTankThermodynamics = FiniteTankThermodynamicType.KnownHeatAndVolume Then

                    Else
                        If mvarTransientData(NONTIMED).NumDataPoints > 0 Then
                            mvarTransientData(NONTIMED).YUnits(TRANS_DEP_VAR) = PressureMaxUnits
                        End If
                        If mvarTransientData(TIMED).NumDataPoints > 0 Then
                            mvarTransientData(TIMED).YUnits(TRANS_DEP_VAR) = PressureMaxUnits
                        End If
                    End If
            End Select
        End If
        'end of if Tank not "always custom only" case    07/16/03

        '10.0.940.26342 04/24/2023 transitional - unless its an existing Fathom 9 file, set open vented to closed vented to Version 1 logic
        If OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberFathom Then
            If GetAppNumber("") <> 1 Then
                If TankType = 2 Then TankType = TT_CLOSED
            End If
        End If

        ' Strings of version 1 or lower carry no tank-local elevation. The tank is therefore
        ' forced to TT_CLOSED and takes the parent junction's elevation and units, which needs a
        ' valid ParentJctIndex into JctObj.
        If DataStringVersion <= 1 Then 'updated in Version 2 to allow local elevation rather than Junction elevation
            TankType = TT_CLOSED        '10.0.241.25246 07/17/2018
            LiquidElevationUnits = JctObj(ParentJctIndex).ElevationUnits
            '10.0.110.24308 06/02/14   or a very old file with tanks that started with tank volume units, not elevation units
            LiquidElevation = JctObj(ParentJctIndex).Elevation
        End If
        ' Must come last, because it derives the working elevations, density and pipe depths from
        ' the fields and overrides set above.
        Call SetInitialElevationData() '04/15/2015

    End Sub
    ''' <summary>
    ''' Converts the parsed liquid and bottom elevations to feet and copies the result into the
    ''' previous-time and steady values. It then fills TankDensity if it is not yet positive, and
    ''' derives each connected pipe's depth below the surface and the matching pressure.
    ''' </summary>
    Private Sub SetInitialElevationData()
        Dim I As Integer
        Dim uaa As Single
        '05/09/2018   10.0.213.25016   Moved here from InitializeTank()

        mvarLiquidElevationFt = 0#
        BottomTankElevationFt = 0!
        mvarLiquidHeightFt = 0!

        ' The block runs only when LiquidElevationUnits exists or TankType is 1; otherwise the
        ' three values stay at zero.
        If CommonStrings.UnitsExist(LiquidElevationUnits) Or TankType = 1 Then
            Select Case TankType
                ' A closed tank is measured from a zero bottom, so its liquid height equals its
                ' liquid elevation.
                Case TT_CLOSED  'ALWAYS CHECK
                    mvarLiquidElevationFt = LiquidElevation * Units_Mod.Convert_To_Feet(LiquidElevationUnits)
                    BottomTankElevationFt = 0!
                    mvarLiquidHeightFt = mvarLiquidElevationFt
                Case 1, 2
                    ' FlowRateOut is reset to zero for types 1 and 2 each time the initial
                    ' elevations are set.
                    FlowRateOut = 0#    '07/29/2015
                    Select Case KnownParametersInitially
                        Case FKP_ELEVATION, FKP_EQPRESSURE
                            Select Case LiquidSurfaceType
                                ' LiquidElevation is taken as an elevation here, and height is
                                ' elevation minus bottom: 110 ft with a 100 ft bottom gives a 10
                                ' ft height. A value whose unit is missing counts as 0.
                                Case FLS_LIQUID
                                    If CommonStrings.UnitsExist(LiquidElevationUnits) Then
                                        mvarLiquidElevationFt = LiquidElevation * Units_Mod.Convert_To_Feet(LiquidElevationUnits)
                                    Else
                                        mvarLiquidElevationFt = 0.0#
                                    End If
                                    If CommonStrings.UnitsExist(TankElevationBottomUnits) Then
                                        BottomTankElevationFt = TankElevationBottom * Units_Mod.Convert_To_Feet(TankElevationBottomUnits)
                                    Else
                                        BottomTankElevationFt = 0!
                                    End If
                                    mvarLiquidHeightFt = mvarLiquidElevationFt - BottomTankElevationFt
                                ' LiquidElevation is taken as a height above the bottom here, and
                                ' elevation is height plus bottom: 10 ft on a 100 ft bottom gives
                                ' 110 ft.
                                Case FLS_HEIGHT
                                    If CommonStrings.UnitsExist(LiquidElevationUnits) Then
                                        mvarLiquidHeightFt = LiquidElevation * Units_Mod.Convert_To_Feet(LiquidElevationUnits)
                                    Else
                                        mvarLiquidHeightFt = 0!
                                    End If
                                    If CommonStrings.UnitsExist(TankElevationBottomUnits) Then
                                        BottomTankElevationFt = TankElevationBottom * Units_Mod.Convert_To_Feet(TankElevationBottomUnits)
                                    Else
                                        BottomTankElevationFt = 0!
                                    End If
                                    mvarLiquidElevationFt = mvarLiquidHeightFt + BottomTankElevationFt
                            End Select
                        ' With FKP_HEIGHT only the bottom elevation is set, and height and
                        ' elevation stay zero. Any other KnownParametersInitially or
                        ' LiquidSurfaceType leaves all three at zero.
                        Case FKP_HEIGHT
                            mvarLiquidHeightFt = 0!
                            mvarLiquidElevationFt = 0.0#
                            If CommonStrings.UnitsExist(TankElevationBottomUnits) Then
                                BottomTankElevationFt = TankElevationBottom * Units_Mod.Convert_To_Feet(TankElevationBottomUnits)
                            Else
                                BottomTankElevationFt = 0!
                            End If
                    End Select
            End Select
        End If

        ' The previous-time and steady values all start equal to the result just computed, so a
        ' recomputation here resets them too.
        mvarLiquidElevationPreviousTimeFt = mvarLiquidElevationFt   'for dynamic model - used from one time to next
        mvarLiquidHeightPreviousTimeFt = mvarLiquidHeightFt
        'set initial 'steady state' values for liquid elevation to starting values for dynamic model
        LiquidHeightSteady = mvarLiquidHeightFt     'in Feet
        LiquidElevationSteady = mvarLiquidElevationFt
        ' Density is filled only when it is not already positive, so a value set earlier is kept,
        ' and a negative value is reset to zero first. System density is used when
        ' VariableProperties is 0 or ConstantDensity is -1; otherwise the tank's own Density is
        ' used. With no units the density stays zero, and so does every pressure computed below.
        If TankDensity <= 0.0! Then
            TankDensity = 0.0!
            If ComponentData.SystemData.VariableProperties = 0 Or ComponentData.SystemData.ConstantDensity = -1 Then  '06/13/2017
                If CommonStrings.UnitsExist(ComponentData.SystemData.DensityUnits) Then
                    TankDensity = ComponentData.SystemData.Density * Units_Mod.Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                End If
            Else    'canntot use system values
                If CommonStrings.UnitsExist(Me.DensityUnits) Then
                    TankDensity = Me.Density * Units_Mod.Convert_To_lbm_ft3(Me.DensityUnits)
                End If
            End If
        End If
        'Here is where the pipe heights are set although not used as liquid height anymore - this is the only use
        If Me.ParentJctIndex > 0 And CommonStrings.UnitsExist(DepthUnits) Then  '10.0.100.24079 04/29/14
            For I = 1 To JctObj(ParentJctIndex).NumberOfPipes
                ' With UsePipeElevation = -1 the stored value is a pipe elevation, and depth is
                ' surface minus pipe: a 50 ft surface and a 40 ft pipe give 10 ft. Otherwise the
                ' stored value is a depth, and elevation is surface minus depth. Either way the
                ' pair stays consistent with LiquidElevationSteady.
                If Me.UsePipeElevation = -1 Then
                    mvarPipeElevFt(I) = Units_Mod.Convert_To_Feet(DepthUnits) * mvarPipeDepthElev(I)
                    mvarPipeDepthFt(I) = LiquidElevationSteady - mvarPipeElevFt(I)
                    mvarPipeDepthFtSteady(I) = mvarPipeDepthFt(I)   '02/05/2020 10.0.313.26693
                    ' Pressure grows linearly with TankDensity, depth and SolveMod.G, scaled by
                    ' the fixed factors shown. A pipe above the surface has a negative depth; that
                    ' depth is kept, but its pressure is clamped to zero.
                    mvarPipeHydroPressurePsid(I) = TankDensity * mvarPipeDepthFt(I) * SolveMod.G * 0.0069444438888889 / 32.17404
                    If mvarPipeHydroPressurePsid(I) < 0.0 Then mvarPipeHydroPressurePsid(I) = 0.0
                Else
                    mvarPipeDepthFt(I) = Units_Mod.Convert_To_Feet(DepthUnits) * mvarPipeDepthElev(I)
                    mvarPipeDepthFtSteady(I) = mvarPipeDepthFt(I)   '02/05/2020 10.0.313.26693
                    mvarPipeHydroPressurePsid(I) = TankDensity * mvarPipeDepthFt(I) * SolveMod.G * 0.0069444438888889 / 32.17404
                    If mvarPipeHydroPressurePsid(I) < 0.0 Then mvarPipeHydroPressurePsid(I) = 0.0
                    mvarPipeElevFt(I) = LiquidElevationSteady - mvarPipeDepthFt(I)
                End If
            Next I
        End If
    End Sub
    ''' <summary>
    ''' Direction 1 selects flow into the junction, and any other value selects the outward
    ''' direction. Index is the pipe's position within the parent junction, mapped to a global pipe
    ''' through PipeIndex.
    ''' </summary>
    Public ReadOnly Property Resistance(ByVal Index As Integer, ByVal Direction As Integer) As Single
        '   this resistance should be a dimensionless K constant
        '   in this case,that is the loss coefficient * 1/(1 + width ratio squared), for a sudden contraction or enlargement
        '   in our previous code the Resistance term was 1 - r^2, where r is the width (or inverse diameter ratio) not the area ratio
        '   we need to also deal with the width squared vs area squared ratio where in one old case the area ratio was used and should not have.
        Get
            Dim Nnodes As Long
            Dim Kcorrected As Single
            Dim PipeIndex As Integer

            ' Under the TV_Simple and TV_Brunone friction models the resistance is recomputed on
            ' each read from the current per-pipe K. Any other model returns the stored lumped
            ' value.
            If ComponentData.TransientControl.TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.TV_Simple _
            Or ComponentData.TransientControl.TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.TV_Brunone Then
                If Direction = 1 Then
                    PipeIndex = JctObj(ParentJctIndex).PipeIndex(Index)
                    ' A positive PipeIndexSigned selects the pipe's last section, NSections, for
                    ' the flow passed to GetKCorrectForNonnewtonian; otherwise section 0 is used.
                    ' That sign and Direction together choose which of the four KLJ arrays
                    ' supplies the base K.
                    If JctObj(ParentJctIndex).PipeIndexSigned(Index) > 0 Then
                        'Flow in is positive thru jct
                        Nnodes = PipeObj(PipeIndex).NSections
                        Kcorrected = KLJ_DownJctFlowNegative(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(Nnodes), False)
                    Else
                        'Lower step flow away, but this is positive thru jct
                        Nnodes = 0
                        Kcorrected = KLJ_UpJctFlowPositive(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(Nnodes), False)
                    End If
                    ' The corrected K times DesignFactor is scaled by 0.5 over the local density
                    ' and the square of the solver-reduced area, with the fixed factors shown.
                    ' Halving the area therefore makes the result four times larger.
                    Return JctObj(ParentJctIndex).DesignFactor * Kcorrected * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(ParentJctIndex, PipeIndex) * (PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2))
                Else    'Direction out

                    PipeIndex = JctObj(ParentJctIndex).PipeIndex(Index)
                    If JctObj(ParentJctIndex).PipeIndexSigned(Index) > 0 Then
                        'Flow in is positive thru jct

                        Nnodes = PipeObj(PipeIndex).NSections
                        Kcorrected = KLJ_DownJctFlowPositive(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(Nnodes), False)
                    Else
                        'Lower step flow away, but this is negative thru jct
                        Nnodes = 0
                        Kcorrected = KLJ_UpJctFlowNegative(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(Nnodes), False)
                    End If
                    Return JctObj(ParentJctIndex).DesignFactor * Kcorrected * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(ParentJctIndex, PipeIndex) * (PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2))

                End If



            Else    'constant K factor, single lumped value Leave as is. ie older models,prior to 9.100
                ' Constant-K models return the value stored per pipe, using the same Index as
                ' above.
                If Direction = 1 Then
                    Return mvarResistanceIn(Index)
                Else
                    Return mvarResistanceOut(Index)
                End If
            End If

        End Get

    End Property
    ''' <summary>
    ''' With TerminateObject the table is released and must be recreated before reuse. Otherwise it
    ''' is emptied, given NumYGroups Y groups each with unit None, and its X units are reset to
    ''' PreferredUnits(24). ParseJctTypeData relies on the default of one group.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer,
                                            Optional ByRef TerminateObject As Boolean = False,
                                            Optional ByVal NumYGroups As Integer = 1)

        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                Call .ClearAllXYData()
                Call .ResetNumYGroups(NumYGroups)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                For iGroup As Integer = 1 To NumYGroups
                    .YUnits(iGroup) = "None"
                Next
            End With
        End If

    End Sub
    ''' <summary>
    ''' Appends one point to the chosen transient table through AddXYData, with Time as X, Trans as
    ''' Y and the fixed remaining arguments.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim RetValue As Integer

        With mvarTransientData(Index)
            RetValue = .AddXYData(Time, Trans, 1, -2, False)
        End With

    End Sub
    ''' <summary>
    ''' Resets the volume table to one Y group, with X in feet and Y in None. TerminateObject
    ''' releases the table instead, and InitializeJctType must then recreate it before
    ''' ParseJctTypeData uses it.
    ''' </summary>
    Public Sub ClearAllTankVolumeData(Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarTankVolumeData = Nothing
        Else
            With mvarTankVolumeData
                Call .ClearAllXYData()
                Call .ResetNumYGroups(1)
                .XUnits = "feet"
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    ''' <summary>
    ''' Must run before ParseJctTypeData: it sizes every per-pipe array, creates the volume table
    ''' and both transient tables, and sets the defaults kept by any field a partial parse skips.
    ''' JctName and MaxNumPipes are returned to the caller, and SpcCond is always returned as -1.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)

        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim IPoint As Integer

        JctName = JctTypeName

        MaxNumPipes = mvarMaxNumPipes
        SpcCond = -1

        'For Connector Types Only
        mvarMaxNumPipes = MaxNumPipes

        ' ReDim without Preserve discards earlier contents, so calling this again wipes all
        ' per-pipe data. Pipes use indexes 1 to mvarMaxNumPipes.
        ReDim mvarK_In(mvarMaxNumPipes)
        ReDim mvarK_Out(mvarMaxNumPipes)
        ReDim mvarLossType(mvarMaxNumPipes)
        ReDim mvarR_D(mvarMaxNumPipes)
        ReDim mvarPipeDepthElev(mvarMaxNumPipes)
        ReDim mvarPipeDepthFt(mvarMaxNumPipes)
        ReDim mvarPipeElevFt(mvarMaxNumPipes)
        ReDim mvarPipeDepthFtSteady(mvarMaxNumPipes)
        ReDim mvarPipeHydroPressurePsid(mvarMaxNumPipes)

        'Initialize Jct Data

        DepthUnits = "None"
        SurfacePressure = 1.0#
        SurfacePressureUnits = "None"
        DensityUnits = "None"
        TemperatureUnits = "None"
        BalanceEnergy = 0
        BalanceConcentration = 0
        UsePipeElevation = ComponentData.ParameterData.TankDefaultUseElevation 'True

        'For Tank Type only
        UseTankVolumeData = 0

        'UPGRADE_NOTE: Object mvarTankVolumeData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mvarTankVolumeData = New RawDataSet
        ' A fresh RawDataSet replaces any previous volume table and gets the same layout that
        ' ClearAllTankVolumeData restores: one Y group, X in feet.
        With mvarTankVolumeData
            Call .ResetNumYGroups(1)
            .XUnits = "feet"
            .YUnits(1) = "None"
        End With
        TankType = TT_CLOSED
        KnownParametersInitially = FKP_ELEVATION
        IsReferencePressure = True  '11/09/2006
        LiquidElevationUnits = "None"
        TankElevationBottom = 0.0!
        TankElevationBottomUnits = "None"
        TankHeight = 0.0!
        TankHeightUnits = "None"
        PolytropicConstant = 1.0#
        LiquidSurfaceType = FLS_LIQUID
        TankArea = 0!
        TankAreaUnits = "None"

        PressureMax = 0.0#
        PressureMaxUnits = "None"
        PressureMin = 0.0#
        PressureMinUnits = "None"
        HeatType = 0 'No known heat
        InitialTankVolume = 0.0!
        InitialTankVolume_Units = "None"
        FiniteTankHeat_Units = "None"
        FiniteTankThermodynamics = FiniteTankThermodynamicType.Adiabatic
        KnownInitialConditions = True
        UseHighAccuracyTransientMethod = False

        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"
        FluidName = "None"
        ' Indexes 0 and 1 hold the two transient tables and the two event slots that
        ' ParseJctTypeData fills. Event selectors start at -1 and event units at None.
        For IPoint = 0 To 1
            'UPGRADE_NOTE: Object mvarTransientData() may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mvarTransientData(IPoint) = New RawDataSet
            With mvarTransientData(IPoint)
                Call .ResetNumYGroups(1)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
            'initialize event list information
            mvarEventParameter(IPoint) = -1
            mvarEventOperator(IPoint) = -1
            mvarEventValueUnits(IPoint) = "None"
            mvarEventFirstLocation(IPoint) = -1
            mvarEventFirstObject(IPoint) = -1
            mvarEventSecondLocation(IPoint) = -1
            mvarEventSecondObject(IPoint) = -1
        Next IPoint

        PctDependentValues = 0
        TransientSpecialCondition = 0

        'Specifies if model is "mass balance" or "pressure balance"
        'for given model (aka at fixed steps or time)
        mvarRepeatTransient(NONTIMED) = 0
        mvarRepeatTransient(TIMED) = 0

        AbsoluteTime = 0
        TransientModel = 0

        UpdateDensityWithTemperature = True

        ' These flags state which features this junction type supports. Pipe values, events and
        ' transient data are enabled; cost data, constraints, special conditions and
        ' reference-pressure support are off.
        JctHasPipeValues = True
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = True
        JctHasCostData = False
        JctSupportsSpecialCondition = False
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False
        JctDirectionalType = False
        NumTransientOutput = 3
        NumTransientDataTypes = 2

    End Sub


#End Region

End Class
