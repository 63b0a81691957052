Imports System.Math

Friend Partial Class SurgeTank
    '****transient surge specific data

    '***** Restriction at entrance to/exit from Surge tank
    'For when the connector pipe to the surge tank is modeled
    'If the friction factor is not defined, hazen-williams Cf will be used.

    ' Solver-time change variables (always in feet or psi/psf

    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        ' In EXE mode a failing statement, such as an index out of range, is skipped and the sub
        ' carries on.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim Dummy As Integer
        With mvarTransientData(Index)
            Dummy = .AddXYData(Time, Trans, 1, -2, False) 'Add data for one value
        End With
    End Sub

    ''' <summary>
    ''' TerminateObject releases the data set. Otherwise it is emptied and left with a single Y
    ''' group whose units are "None".
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property
    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property
    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property
    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property
    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property
    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property
    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property
    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property
    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property
    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            ' The change is copied to the parent junction only when ParentJctIndex is above 0.
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property
    Public Sub ParseJctTypeDataImp1(ByRef DataString As String, ByRef IPos As Long, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef ErrFlag As Integer)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim SpeedProfile As Integer
        Dim degrees As Single
        Dim Endpos As String
        Dim i As Integer
        Dim Pos As Long

        ' SpeedProfile, degrees and Endpos only advance IPos; their values are not kept.
        Call GetIntegerData(DataString, IPos, SepType, SpeedProfile, ErrFlag)
        'Executing this, but not expecting any data
        Call GetSingleData(DataString, IPos, SepType, degrees, ErrFlag)

        'Inconsistency here, a string is not passed back
        'in a swptyp data structure
        Call GetStringData(DataString, IPos, SepType, _
                           Endpos, ErrFlag, True)

        ' Read surge tank data for this surge tank
        Call GetSingleData(DataString, IPos, SepType, TankHeight, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, TankHeightUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, TankArea, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, TankAreaUnits, ErrFlag, True)

        'FlowRestrictor
        Call GetIntegerData(DataString, IPos, SepType, FlowRestrictor, ErrFlag)
        'Cd_In
        Call GetSingleData(DataString, IPos, SepType, Cd_In, ErrFlag)
        'Cd_Out
        Call GetSingleData(DataString, IPos, SepType, Cd_Out, ErrFlag)
        'FlowArea
        Call GetSingleData(DataString, IPos, SepType, FlowArea, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, FlowAreaUnits, ErrFlag, True)
        Call GetIntegerData(DataString, IPos, SepType, ConnectorPipe, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FrictionFactor, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, PipeDiameter, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, PipeDiameterUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, PipeArea, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, PipeAreaUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, Length, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, LengthUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, ElevChange, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, ElevChangeUnits, ErrFlag, True)

        ' The cursor is saved before the per-pipe values and restored at the end. After this sub,
        ' IPos points back at the first per-pipe value, so whatever parses next rereads those
        ' values and the surface pressure, dipping tube and polytropic fields.
        Pos = IPos
        For i = 1 To JctObj(ParentJctIndex).NumberOfPipes
            ' One integer per connected pipe is read only to move the cursor. The count must match
            ' NumberOfPipes or every later field shifts.
            Call GetIntegerData(DataString, IPos, SepType, SpeedProfile, ErrFlag)
        Next i
        Call GetSingleData(DataString, IPos, SepType, SurfacePressure, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, SurfacePressureUnits, ErrFlag, True)
        Call GetIntegerData(DataString, IPos, SepType, DippingTubeUsed, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, DippingTubeBottom, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, DippingTubeBottomUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, Polytropic, ErrFlag)
        IPos = Pos
    End Sub
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim GravityFtPerSec2 As Single
        Dim i As Integer
        Dim t As Integer
        Dim VelUsed(4) As Single
        Dim Dum As Integer
        Dim Result As rootEnum

        If ConnectorPipe Then
            PipeDiameterFt = CSng(PipeDiameter * Convert_To_Feet(PipeDiameterUnits))
            PipeAreaFt2 = CSng(PipeArea * Convert_To_Feet_Squared(PipeAreaUnits))
            PipeLengthFt = CSng(Length * Convert_To_Feet(LengthUnits))
            ElevChangeFt = CSng(ElevChange * Convert_To_Feet(ElevChangeUnits))
        Else
            ElevChangeFt = 0
            ' -1 marks that no connector pipe area applies.
            PipeAreaFt2 = -1
        End If

        If FlowRestrictor = 0 Then
            ' -1 marks that no flow restrictor area applies.
            OrificeAreaFt2 = -1
        Else
            OrificeAreaFt2 = CSng(FlowArea * Convert_To_Feet_Squared(FlowAreaUnits))
        End If
        ' PressureGas starts at the surface pressure; a dipping tube can replace it below.
        SurfacePressureSolver = ConvertPressure(SurfacePressure, SurfacePressureUnits, "", -1)
        PressureGas = SurfacePressureSolver

        ' When accumulated volume data is used, AreaTankFt2 is left as it was and the volume table
        ' is converted further down.
        If UseTankAccumulatedVolData = 0 Then
            AreaTankFt2 = CSng(TankArea * Convert_To_Feet_Squared(TankAreaUnits))
        End If
        If UnitsExist(TankHeightUnits) And TankHeight > 0 Then
            HeightTankFt = CSng(TankHeight * Convert_To_Feet(TankHeightUnits))
        Else
            ' -1 marks a tank height that is missing units or not positive.
            HeightTankFt = -1
        End If

        SurgeTankDrainedFlag = False 'Assume started full., and not drained
        SurgeTankDrainedTime = 0.0# 'Re-use as a flag for when the surge tank is drained.
        SurgeTankOverflowFlag = False 'Assume the tank has not overflown to start.
        SurgeTankOverflowTime = 0.0#
        ' Despite its name, this holds pressure per foot of liquid: density times gravity times a
        ' conversion factor. Dividing a pressure difference by it gives a height.
        If SystemData.VariableGExists = 0 Then
            GravityFtPerSec2 = CSng(JctObj(ParentJctIndex).rho * SystemData.Gravity * 0.0069444438888889)
        Else
            GravityFtPerSec2 = CSng(JctObj(ParentJctIndex).rho * G * 0.0002158399718807119)
        End If
        ' A one-way tank that starts with check valve state 1 starts at the reference liquid
        ' height with no outflow.
        If OneWaySurgeTank And (InitialCheckValveState = 1) Then
            LiquidHeightFt = ReferenceLiquidHeight * Convert_To_Feet(ReferenceLiquidHeightUnits)
            FlowRateOut = 0
        Else
            With JctObj(ParentJctIndex)
                ' Initial level is the head between junction stagnation pressure and gas pressure,
                ' less the connector pipe rise. The rise is 0 when no connector pipe is modelled.
                LiquidHeightFt = (JctObj(ParentJctIndex).OutputPressureStag - SurfacePressureSolver) / GravityFtPerSec2 - ElevChangeFt

                If UseReferencePressure = 0 Then
                    FlowRateOut = 0.0#
                Else
                    ' Vars is sized up to ParentJctIndex so the call can fill that entry.
                    Dim Vars(ParentJctIndex) As Double
                    Call GetJctOutputVars(Vars, 27, "lbm/sec", ParentJctIndex, True, -1, False, 3, True)
                    FlowRateOut = -Vars(ParentJctIndex)
                End If
            End With
        End If
        ' 	Set up accumulated volume table if setup from data
        If UseTankAccumulatedVolData = 1 Then
            Call mvarTankAccVolData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
        End If
        ResistanceDataExists = False 'Reset it, now set it
        With JctObj(ParentJctIndex)
            ' With no pipes the rest of the setup is skipped. Dipping tube pressure,
            ' CheckValveState, DeltaPressureSolver, CloseFlowrateSolver, StartIndex and
            ' TransientExists then keep whatever they held before.
            If .NumberOfPipes = 0 Then Exit Sub
            ' Arrays are indexed 1 to NumberOfPipes to match the junction's pipe numbering; entry
            ' 0 is unused.
            ReDim mvarResistanceIn(.NumberOfPipes)
            ReDim mvarResistanceOut(.NumberOfPipes)
            For i = 1 To .NumberOfPipes
                t = .PipeIndex(i)
                ' With zero pipe flow the loss comes from K_In and K_Out rather than RJct. Both
                ' signs of the pipe index use the same formula.
                If (.PipeIndexSigned(i) < 0) And (PipeObj(t).OutputFlowPipe = 0.0#) Then
                    ' Resistance = DesignFactor*K*0.5*factor/(32.17404*rho*A^2). With K = 1,
                    ' DesignFactor = 1, rho = 62.4 and A = 0.1 ft^2 this is about 1.73e-4. Halving
                    ' the area multiplies it by 4.
                    mvarResistanceIn(i) = CSng(.DesignFactor * K_In(i) * 0.5 * 0.0069444438888889 / ((32.17404 * .rho) * PipeObj(t).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                    'Resistance in is the resistance associated with out (into the tank) flow
                    mvarResistanceOut(i) = CSng(.DesignFactor * K_Out(i) * 0.5 * 0.0069444438888889 / ((32.17404 * .rho) * PipeObj(t).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                    'Resistance out is the resistance associated with in (out of the junction) flow.
                ElseIf (.PipeIndexSigned(i) > 0) And (PipeObj(t).OutputFlowPipe = 0.0#) Then
                    mvarResistanceIn(i) = CSng(.DesignFactor * K_In(i) * 0.5 * 0.0069444438888889 / ((32.17404 * .rho) * PipeObj(t).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                    'Resistance in is the resistance associated with out (into the tank) flow
                    mvarResistanceOut(i) = CSng(.DesignFactor * K_Out(i) * 0.5 * 0.0069444438888889 / ((32.17404 * .rho) * PipeObj(t).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                    'Resistance out is the resistance associated with in (out of the junction) flow.
                ElseIf Sign(.PipeIndexSigned(i)) <> Sign(PipeObj(t).OutputFlowPipe) Then
                    'Change from K_In and K_Out to one based on loss coefficient
                    mvarResistanceIn(i) = CSng(RJct(ParentJctIndex, t, PipeObj(t).OutputFlowPipe, 0.0#, -1, 0, False, False))
                    mvarResistanceOut(i) = CSng(RJct(ParentJctIndex, t, -PipeObj(t).OutputFlowPipe, 0.0#, -1, 0, False, False))
                Else
                    'A flow junction
                    mvarResistanceIn(i) = CSng(RJct(ParentJctIndex, t, -PipeObj(t).OutputFlowPipe, 0.0#, -1, 0, False, False))
                    mvarResistanceOut(i) = CSng(RJct(ParentJctIndex, t, PipeObj(t).OutputFlowPipe, 0.0#, -1, 0, False, False))
                End If
                ' Becomes True as soon as any pipe has a positive resistance in either direction,
                ' and stays True for the rest of the loop.
                If Not ResistanceDataExists Then
                    If (mvarResistanceIn(i) > 0.0#) Or (mvarResistanceOut(i) > 0.0#) Then
                        ResistanceDataExists = True
                    End If
                End If
                ' Converted only when ElevationDeltaUnits exist; otherwise the previous value
                ' stays.
                If UnitsExist(ElevationDeltaUnits) Then
                    mvarPipeElevDeltaFt(i) = CSng(mvarElevationDelta(i) * Convert_To_Feet(ElevationDeltaUnits))
                End If
            Next i
        End With
        If DippingTubeUsed Then
            If UnitsExist(DippingTubeBottomUnits) Then
                DippingTubeBottomFt = CSng(DippingTubeBottom * Convert_To_Feet(DippingTubeBottomUnits))
            Else
                ' Without units, the dipping tube bottom is taken at the tank top, so the
                ' trapped-gas solve below does not apply unless the level is above the tank
                ' height.
                DippingTubeBottomFt = HeightTankFt
            End If
            If LiquidHeightFt > DippingTubeBottomFt Then
                'Need to find a new initial gage pressure in the tank for trapped volume below 
                'lower end of dipping pipe.
                'Use VelUsed() temporarliy as a polynomial coefficient array
                VelUsed(2) = 1
                ' Solve for the trapped gas pressure P. Gas above the liquid keeps P*(HeightTankFt
                ' - L) equal to SurfacePressureSolver*(HeightTankFt - DippingTubeBottomFt), and
                ' the junction gives OutputPressureStag = P + GravityFtPerSec2*(L + ElevChangeFt).
                ' Eliminating L gives P^2 + (g*(Elev+H) - Pstag)*P - g*(H - Dtb)*Psurf = 0, with
                ' VelUsed(2), (1) and (0) as its coefficients.
                VelUsed(1) = CSng(GravityFtPerSec2 * (ElevChangeFt + HeightTankFt) - JctObj(ParentJctIndex).OutputPressureStag)
                VelUsed(0) = -GravityFtPerSec2 * (HeightTankFt - DippingTubeBottomFt) * SurfacePressureSolver
                Dum = 2
                ' The first solve starts from PressureGas, which still holds SurfacePressureSolver
                ' at this point.
                Result = FindRoot(VelUsed, Dum, PressureGas, 0.0#, True, False, True, 0.00001)
                If (PressureGas < JctObj(ParentJctIndex).OutputPressureStag) And 5 Then
                    'This one works better, as long as the initial guess is not too high....
                    Result = FindRoot(VelUsed, Dum, PressureGas, 0.0#, True, False, False, 0.00001)
                End If

                ' Back-substitutes the solved pressure into the gas volume relation. For example,
                ' H = 10, Dtb = 8, Psurf = 15 and P = 30 give L = 2*(1 - 0.5) + 8 = 9 ft.
                ' PressureGas must be nonzero here.
                LiquidHeightFt = (HeightTankFt - DippingTubeBottomFt) * (1 - SurfacePressureSolver / PressureGas) _
                    + DippingTubeBottomFt 'This uses the adiabatic relationship
            End If
        End If
        DeltaPressureSolver = 0.0
        CloseFlowrateSolver = 0.0
        If OneWaySurgeTank Then
            CheckValveState = InitialCheckValveState
            ' Without units, or with a DeltaPressureType other than 0 or 1, DeltaPressureSolver
            ' stays 0.
            If UnitsExist(DeltaPressureUnits) Then
                Select Case DeltaPressureType
                    Case 0 'DeltaPressure (DeltaPressure) = specified in feet of head for solver
                        DeltaPressureSolver = CSng(DeltaPressure * Convert_To_Feet(DeltaPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889)
                    Case 1 'PressureVsFlow (Vel) specified in PressureUnits for solver
                        DeltaPressureSolver = ConvertPressure(DeltaPressure, DeltaPressureUnits, "", -1)
                End Select
            End If
        Else
            'Surge tank is open
            CheckValveState = 0
        End If 'OneWay surgeTank

        ' Reset on every setup.
        StartIndex = 0
        ' Any special condition of 1 or more disables the transient. Otherwise, only transient set
        ' 0 decides it.
        If TransientSpecialCondition >= 1 Then
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).YDataVaries(1)
        End If
    End Sub
    Public Property PipeElevDeltaFt(ByVal Index As Integer) As Single
        Get
            PipeElevDeltaFt = mvarPipeElevDeltaFt(Index)
        End Get
        Set(ByVal Value As Single)
            ' Never allow direct setting of this variable
        End Set
    End Property
    ''' <summary>
    ''' Direction is passed ByVal and recomputed from the last pipe velocity, so the caller's value
    ''' never changes the result.
    ''' </summary>
    Public ReadOnly Property Resistance(ByVal Index As Integer, ByVal Direction As Integer) As Single
        '****************************************************
        'Purpose: Control the permanence of resistance loss
        ' coefficients in a surge tank, it's area, and any 
        ' functions that need to know how to adjust these values
        '
        'Assumptions:  This property only presents the resistance
        ' to the calling functions and will either calculate or
        ' adjust a value based on the presence of
        ' DODIF, DVDIF, or KLJ data.
        '
        'Inputs:   Index -> A pointer for the junction's pipe.  This pointer
        '           is used to look up the actual pipe index because of the
        '           supporting array functions.
        '           Direction -> This allows the property to return the
        '           correct resistance factor.  This is very important because
        '           there are 2 coefficient pairs associated with each pipe.
        '           When flow is into the surge tank, a corresponding certain
        '           resistance factor will be used.  When flow leaves the tank,
        '           a different resistance factor will be used.
        '****************************************************
        Get
            Dim iPipe As Integer
            Dim pipeVelSigned As Double
            Dim pipeIndex As Integer
            Dim TempResistance As Single
            iPipe = JctObj(ParentJctIndex).PipeIndexSigned(Index)
            pipeIndex = Abs(iPipe)

            ' The velocity is taken at the pipe end that touches the junction: the last section
            ' for a positive signed index, section 0 for a negative one.
            If iPipe > 0 Then
                With PipeObj(Abs(iPipe))
                    pipeVelSigned = .FlowDnSecOld(.NSections)
                End With
            Else
                With PipeObj(Abs(iPipe))
                    pipeVelSigned = .FlowUpSecOld(0)
                End With
            End If
            ' Zero velocity falls back to Direction 1 so a value is always returned.
            If pipeVelSigned = 0.0# Then
                Direction = 1
                'To guarantee that something is returned
            ElseIf Sign(pipeVelSigned) * Sign(iPipe) > 0 Then
                'Going out of the junction, and out of the tank
                Direction = 2
            Else
                'Going in to the tank from the junction
                Direction = 1
            End If
            ' These friction models recompute the resistance from the KLJ arrays, the
            ' non-Newtonian correction and the local density, using the same formula as
            ' SetupTransientData. Other models return the values stored there.
            If TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Simple Or _
                    TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                'Here we need to change the resistance value based on the sign
                'that we pulled out temporarily.  If we are in resistance "out" mode (Direction = 2, resistance values
                'are for flow out of the junction, and into the tank.  This is NOT the same as the resitance factors used
                'within the junction itself.
                If Direction = 1 Then
                    'We know the sign of the pipe vector, but we need to know the sign of the velocity vector to determine
                    'which direction we are moving through the surge tank...
                    If JctObj(ParentJctIndex).PipeIndexSigned(Index) > 0 Then
                        TempResistance = KLJ_DownJctFlowNegative(pipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, pipeIndex, 1, -1, CSng(pipeVelSigned), False)
                    Else
                        TempResistance = KLJ_UpJctFlowPositive(pipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, pipeIndex, 1, -1, CSng(pipeVelSigned), False)
                    End If
                    Return CSng(JctObj(ParentJctIndex).DesignFactor * TempResistance * 0.5 * 0.0069444438888889 / ((32.17404 * GetRhoAtJct(ParentJctIndex, pipeIndex)) * PipeObj(pipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                Else
                    If JctObj(ParentJctIndex).PipeIndexSigned(Index) > 0 Then
                        TempResistance = KLJ_DownJctFlowPositive(pipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, pipeIndex, 1, -1, CSng(pipeVelSigned), False)
                    Else
                        TempResistance = KLJ_UpJctFlowNegative(pipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, pipeIndex, 1, -1, CSng(pipeVelSigned), False)
                    End If
                    Return CSng(JctObj(ParentJctIndex).DesignFactor * TempResistance * 0.5 * 0.0069444438888889 / ((32.17404 * GetRhoAtJct(ParentJctIndex, pipeIndex)) * PipeObj(pipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                End If
            Else
                If Direction = 1 Then
                    Return mvarResistanceIn(Index)
                Else
                    Return mvarResistanceOut(Index)
                End If
            End If
        End Get
    End Property

#Region "Property Definition Methods"

    ''' <summary>
    ''' Returns the input unchanged.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then
            On Error Resume Next
        End If

        RemoveNonCustomData = InString
    End Function
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, _
            ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim CurLine As Integer
        Dim i As Integer
        Dim CountLine As Integer

        ' PrevLineNumber drives a paging protocol. -2 resets the list to room for indices 0 to 20.
        ' Any other negative value runs a counting pass. A value of 0 or more returns the next
        ' matching line after it.
        If PrevLineNumber = -2 Then
            'Define all items, even if not used by the junction 
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(20)
            ReDim mvarPropDefStatus(20)
        Else
            If PrevLineNumber < 0 Then
                CurLine = 1
            Else : CurLine = PrevLineNumber + 1
            End If
            ' Past the end, PrevLineNumber is set to 0 and DefinedString to "", which signals that
            ' nothing is left. An empty list ends on the first call.
            If CurLine > mvarNumPropDefs Then
                'All of the properties have been found.
                PrevLineNumber = 0
                DefinedString = ""
            Else
                'Initialize the count buffer
                CountLine = 0
                For i = CurLine To mvarNumPropDefs
                    ' ReturnStatus 2 matches every line regardless of its status.
                    If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then
                            'Initial pass just counts the number of lines for this flag
                            CountLine = CountLine + 1
                        Else
                            'Counting is complete, so this is what is remaining.
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(i)
                            Else
                                If mvarPropDefStatus(i) = 0 Then
                                    DefinedString = mvarPropDefString(i) & " = Undefined"
                                Else : DefinedString = mvarPropDefString(i) & " = Defined"
                                End If
                            End If
                            PrevLineNumber = i
                            Exit For
                        End If
                    Else
                        If i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            'There are no lines with this flag left
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next i
                ' Only the counting pass reaches here still negative; it returns the count in
                ' PrevLineNumber.
                If PrevLineNumber < 0 Then
                    PrevLineNumber = CountLine
                    DefinedString = ""
                End If
            End If
        End If
    End Sub
#End Region

End Class
