' Stores a check valve's inputs behind properties and turns them into solver-ready values in two
' setup passes. Several setters recompute derived values as soon as they change: the restricted
' area in square feet, the base-area loss factor, the loss multiplier unit factor, and the parent
' junction's transient condition. SetupInitialSolverData converts reference density,
' DeltaPressure, closing flow and the swing or translating disk geometry to solver units, and
' rebuilds the loss-versus-position curves. SetupTransientData repeats much of that work and also
' reads steady values already held on the junction, pipes and valve (junction state, pipe flow,
' SteadyTheta, SteadyXPos), so those must be set first. Both passes reach the valve's surroundings
' through the shared JctObj and PipeObj arrays, indexed by ParentJctIndex and the junction's pipe
' list.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports EGIS.ShapeFileLib
Imports System.Collections.Generic

Partial Class CheckValve

    ''' <summary>
    ''' Area and units are set separately, and each setter recomputes RestrictedAreaSqFt only when
    ''' the units are recognized. The square-feet value therefore reflects the last change made
    ''' while valid units were present; for example, area 10 with units whose factor is 0.5 gives 5.
    ''' </summary>
    Public Property RestrictedArea() As Single
        Get
            RestrictedArea = mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            mvarRestrictedArea = Value
            If CommonStrings.UnitsExist(mvarRestrictedAreaUnits) Then
                RestrictedAreaSqFt = mvarRestrictedArea * Units_Mod.Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the RestrictedArea setter: changing the units reconverts the stored area, and
    ''' unrecognized units leave RestrictedAreaSqFt at its previous value.
    ''' </summary>
    Public Property RestrictedAreaUnits() As String
        Get
            RestrictedAreaUnits = mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
            If CommonStrings.UnitsExist(mvarRestrictedAreaUnits) Then
                RestrictedAreaSqFt = mvarRestrictedArea * Units_Mod.Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter copies the value onto the parent junction only when ParentJctIndex is positive;
    ''' an index of 0 or less just stores it locally.
    ''' </summary>
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property


    Public Property IDUnits() As String
        Get
            IDUnits = mvarIDUnits
        End Get
        Set(ByVal Value As String)
            mvarIDUnits = Value
        End Set
    End Property
    Public Property ID() As Single
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Single)
            mvarID = Value
        End Set
    End Property
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property
    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property
    ''' <summary>
    ''' Names are 1-based: indexes from 1 to NumConstraints return a name and anything else returns
    ''' an empty string. The error handler is armed only in EXE_Mode, so in other modes a failure
    ''' propagates to the caller.
    ''' </summary>
    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error GoTo ConstraintName_Error

            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If

            Exit Property

ConstraintName_Error:

            ConstraintName = ""

        End Get
    End Property
    ''' <summary>
    ''' The loss factor is recomputed only when the value actually changes, so assigning the current
    ''' value again triggers no UpdateLossFactor call. A change is always passed on as a user-input
    ''' (diaInput) change.
    ''' </summary>
    Public Property BaseAreaSqFt() As Single
        Get
            BaseAreaSqFt = mvarBaseAreaSqFt
        End Get
        Set(ByVal Value As Single)

            If mvarBaseAreaSqFt <> Value Then
                mvarBaseAreaSqFt = Value
                Dim diaChange As diaChangeEnum
                diaChange = diaChangeEnum.diaInput
                UpdateLossFactor(diaChange)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Falls back to a neutral 1.0 unless automated sizing is in use and a positive multiplier is
    ''' stored. A stored 0 or negative value with sizing on also yields 1.0.
    ''' </summary>
    Public ReadOnly Property LossMultiplierValue() As Single
        Get
            If IsAutomatedSizingUsedAny() Then
                If mvarLossMultiplierValue > 0 Then
                    LossMultiplierValue = mvarLossMultiplierValue
                Else
                    LossMultiplierValue = 1.0
                End If
            Else
                LossMultiplierValue = 1.0
            End If

        End Get
    End Property

    ''' <summary>
    ''' Input kinds (plain or reduced) read the user loss value, and solver kinds read the solver
    ''' value. Any other diaChangeEnum value leaves the result at the Single default of 0.
    ''' </summary>
    Public ReadOnly Property LossValue(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue = mvarUserLossValue
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue = mvarSolverLossValue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Setting the user loss also overwrites the solver loss with the same value, so any
    ''' solver-side value is replaced on the next user edit.
    ''' </summary>
    Public Property LossValueUser() As Single
        Get
            LossValueUser = mvarUserLossValue
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue = Value
            mvarSolverLossValue = mvarUserLossValue
        End Set
    End Property

    Public Property LossType() As Integer
        Get
            LossType = mvarLossType
        End Get
        Set(ByVal Value As Integer)
            mvarLossType = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores the multiplier table first and then calls SetLossMultDiamUnitFactor, so that call
    ''' works on the new table.
    ''' </summary>
    Public Property LossMultipliers() As RawDataSet
        Get
            LossMultipliers = mvarLossMultipliers
        End Get
        Set(ByVal Value As RawDataSet)
            mvarLossMultipliers = Value
            SetLossMultDiamUnitFactor()
        End Set
    End Property
    ''' <summary>
    ''' Each of the three base-area setters stores its field and then calls CalcBaseArea, so the
    ''' base area is recomputed after any one of type, value or units changes.
    ''' </summary>
    Public Property BaseAreaType() As Integer
        Get
            BaseAreaType = mvarBaseAreaType
        End Get
        Set(ByVal Value As Integer)
            mvarBaseAreaType = Value

            Call CalcBaseArea()

        End Set
    End Property
    Public Property BaseAreaValue() As Single
        Get
            BaseAreaValue = mvarBaseAreaValue
        End Get
        Set(ByVal Value As Single)
            mvarBaseAreaValue = Value

            Call CalcBaseArea()

        End Set
    End Property
    Public Property BaseAreaUnits() As String
        Get
            BaseAreaUnits = mvarBaseAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarBaseAreaUnits = Value

            Call CalcBaseArea()

        End Set
    End Property
    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property
    ''' <summary>
    ''' Parameters are 1-based. An index outside 1 to NumMDParams returns 0, and so does a caught
    ''' failure when EXE_Mode has the handler armed.
    ''' </summary>
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error GoTo MDParam_Error

            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If

            Exit Property

MDParam_Error:

            MDParam = 0

        End Get
    End Property
    Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As RawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Constants are 0-based, valid from 0 to NumCurveFitConsts - 1. An out-of-range read returns
    ''' 0, not -1; -1 comes only from a caught error in EXE_Mode. An out-of-range write is ignored
    ''' without notice.
    ''' </summary>
    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo CurveFitConstant_Error

            If Index >= 0 And Index < NumCurveFitConsts Then
                CurveFitConstant = mvarCurveFitConstant(Index)
            End If

            Exit Property

CurveFitConstant_Error:

            CurveFitConstant = -1

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo CurveFitConstant_Error

            If Index >= 0 And Index < NumCurveFitConsts Then
                mvarCurveFitConstant(Index) = Value
            End If

            Exit Property

CurveFitConstant_Error:

        End Set
    End Property
    ''' <summary>
    ''' Same rules as CurveFitConstant, but bounded by DecelNumCurveFitConsts and backed by the
    ''' deceleration constants array.
    ''' </summary>
    Public Property DecelCurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo CurveFitConstant_Error

            If Index >= 0 And Index < DecelNumCurveFitConsts Then
                DecelCurveFitConstant = mvarDecelCurveFitConstant(Index)
            End If

            Exit Property

CurveFitConstant_Error:

            DecelCurveFitConstant = -1

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo CurveFitConstant_Error

            If Index >= 0 And Index < DecelNumCurveFitConsts Then
                mvarDecelCurveFitConstant(Index) = Value
            End If

            Exit Property

CurveFitConstant_Error:

        End Set
    End Property
    ''' <summary>
    ''' Linear search over the 1-based constraint names. The first exact match wins, so with
    ''' duplicate names the lowest index is returned; 0 means either not found or a caught error.
    ''' </summary>
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        Get
            If EXE_Mode Then On Error GoTo GetConstraintIndexForJunction_Error
            Dim I As Integer

            GetConstraintIndexForJunction = 0

            For I = 1 To mvarNumConstraints
                If mvarConstraintName(I) = ConstraintName Then
                    GetConstraintIndexForJunction = I
                    Exit For
                End If
            Next I

            Exit Property

GetConstraintIndexForJunction_Error:

            GetConstraintIndexForJunction = 0

        End Get
    End Property
    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error GoTo OptimizeFlag_Error

            mvarOptimizeFlag = Value

            Exit Property

OptimizeFlag_Error:

        End Set
    End Property
    ''' <summary>
    ''' CBool maps 0 to False and any nonzero value to True.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        Me.LoadFlag = CBool(LoadFlagValue)

    End Sub
    ''' <summary>
    ''' Converts the stored user inputs to solver units before a run and ends by seeding the solver
    ''' loss from the user loss. The swing and translating-disk blocks overwrite DeltaPressure,
    ''' DeltaPressureUnits and DeltaPressureSolver with values computed from disk geometry,
    ''' replacing any pressure the user entered for those models.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)


        Dim PipeIndex As Integer
        Dim I As Integer
        Dim Degrees2Radians As Single = CSng(Math.PI / 180)
        Dim DiskRadius_ft As Single

        ' Reference density is set on the parent junction only when one exists. A value of -1
        ' marks no correction, and it is also used for a user-specified density whose units aren't
        ' recognized. A RefDensityType not listed leaves the junction's value unchanged.
        If Me.ParentJctIndex > 0 Then
            With JctObj(Me.ParentJctIndex)

                Select Case RefDensityType

                    Case refdensityEnum.NoCorrection
                        .CurveRefDensitySolver = -1

                    Case refdensityEnum.WaterAtSTP
                        ' The water-at-STP value, in the same lbm/ft3 units that the
                        ' user-specified branch converts to.
                        .CurveRefDensitySolver = 62.375

                    Case refdensityEnum.UserSpecified
                        If UnitsExist(RefDensityUserUnits) Then
                            .CurveRefDensitySolver = RefDensityUserValue * Convert_To_lbm_ft3(RefDensityUserUnits)
                        Else
                            .CurveRefDensitySolver = -1
                        End If

                End Select

            End With
        End If

        ' Reset to 0 first, so any model other than Traditional, or unrecognized units, leaves
        ' DeltaPressureSolver at 0 unless an inertia-model block below sets it.
        DeltaPressureSolver = 0
        If UnitsExist(DeltaPressureUnits) Then
            If ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional Then
                Select Case DeltaPressureType
                    ' Type 0 is a head: it is converted to feet, multiplied by the junction
                    ' density and scaled by a fixed constant, the same one SetupTransientData
                    ' uses. Type 1 goes through ConvertPressure, and any other type leaves 0.
                    Case 0
                        ' ft of flow media
                        DeltaPressureSolver = DeltaPressure * Convert_To_Feet(DeltaPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889

                    Case 1
                        ' psi
                        DeltaPressureSolver = ConvertPressure(DeltaPressure, DeltaPressureUnits, "", -1)
                End Select
            End If
        End If

        ' The closing velocity is turned into a flow threshold: velocity in ft/s times junction
        ' density times the reduced solver area of the junction's second pipe. For example, 2 ×
        ' 62.4 × 0.5 = 62.4. Unrecognized units leave it at 0.
        CloseFlowrateSolver = 0
        If UnitsExist(CloseVelocityUnits) Then

            PipeIndex = JctObj(Me.ParentJctIndex).PipeIndex(2)

            CloseFlowrateSolver = CloseVelocity * Convert_to_FPS(CloseVelocityUnits) * JctObj(Me.ParentJctIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
        End If

        If (ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck) Then
            SwingCheckValveClosedOnTorque = False
            LengthToCGFt = Convert_To_Feet(LengthToCGUserUnits) * LengthToCGUser
            DiskAreaFt2 = Convert_To_Feet_Squared(DiskAreaUserUnits) * DiskAreaUser


            ' Radius of a circular disk with the given area, r = sqrt(A/π); an area of 0.785 ft²
            ' gives about 0.5 ft.
            DiskRadius_ft = CommonNumbers.Sqrt(DiskAreaFt2 / (Math.PI))

            DiskWeightLbf = Convert_To_lbf(DiskWeightUserUnits) * DiskWeightUser


            Select Case FluidMassType
                Case checkvalveFluidMassType.Calculated


                    ' The calculated fluid mass is a sphere of the disk radius times the first
                    ' pipe's density: 4/3·π·0.5³ ≈ 0.524, and times a density of 62.4 that is
                    ' about 32.7.
                    FluidMass = 4 / 3 * Math.PI * CDbl(DiskRadius_ft ^ 3) * PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).rho
                Case checkvalveFluidMassType.User
                    ' calculate user fluid mass
                    If UnitsExist(FluidMassUserUnits) Then


                        FluidMass = Convert_To_lbm(FluidMassUserUnits) * FluidMassUser
                    Else
                        FluidMass = 0
                    End If
                Case checkvalveFluidMassType.None
                    FluidMass = 0
            End Select


            ' The fluid mass adds 1.25·r²·m to the disk's own inertia; with r = 0.5 and m = 32.7
            ' that adds about 10.2.
            DiskInertia = Convert_To_lbm_ft2(DiskInertiaUserUnits) * DiskInertiaUser + 1.25 * CDbl(DiskRadius_ft ^ 2) * FluidMass

            If UnitsExist(SpringConstantUserUnits) Then
                ' The "/deg" suffix is stripped before the lookup, so the factor converts only the
                ' torque part and the constant stays per degree, matching ThetaMax in degrees.
                SpringConstant = SpringConstantUser * Convert_To_lbf_ft(SpringConstantUserUnits.Replace("/deg", ""))
            Else
                SpringConstant = 0
            End If
            If UnitsExist(ValveClosedTorqueUserUnits) Then
                ValveClosedTorque = ValveClosedTorqueUser * Convert_To_lbf_ft(ValveClosedTorqueUserUnits)
            Else
                ValveClosedTorque = 0
            End If

            ' With no positive spring, ThetaS equals ThetaMax and the spring term below drops out.
            ' Otherwise ThetaS sits ValveClosedTorque/SpringConstant past ThetaMax; a torque of 2
            ' and a constant of 0.5 give ThetaMax + 4.
            If SpringConstant <= 0 Then
                ThetaS = ThetaMax
            Else
                ThetaS = (ValveClosedTorque / SpringConstant + ThetaMax)
            End If
            ' Disk weight moment at the maximum angle, plus the spring preload
            ' k·(ThetaS−ThetaMax), which equals ValveClosedTorque when k > 0, all divided by
            ' 144·L·A. For example, weight 10, L 0.5, cosine 1 and torque 2 give 7 /
            ' (144·0.5·0.785 ≈ 56.5) ≈ 0.124 psid.
            DeltaPressure = (DiskWeightLbf * LengthToCGFt *
                           Math.Cos((ThetaMax - ValveOrientationAngle) * Degrees2Radians) + SpringConstant *
                           (ThetaS - ThetaMax)) /
                           (144 * LengthToCGFt * DiskAreaFt2)
            DeltaPressureUnits = "psid"
            DeltaPressureSolver = DeltaPressure

            If UnitsExist(LeverCGLocationUserUnits) Then
                LeverCGLocationFt = Convert_To_Feet(LeverCGLocationUserUnits) * LeverCGLocationUser
            Else
                LeverCGLocationFt = 0
            End If
            If UnitsExist(LeverTotalWeightUserUnits) Then
                LeverTotalWeightlbf = Convert_To_lbf(LeverTotalWeightUserUnits) * LeverTotalWeightUser
            Else
                LeverTotalWeightlbf = 0
            End If
            If UnitsExist(LeverTotalInertiaUserUnits) Then
                LeverTotalInertia = Convert_To_lbm_ft2(LeverTotalInertiaUserUnits) * LeverTotalInertiaUser
            Else
                LeverTotalInertia = 0
            End If

            ' The curve is cleared, reset to two Y groups and rebuilt from the user table each
            ' time setup runs.
            With ValveCvVsTheta
                .ClearAllXYData()
                .ResetNumYGroups(2)
            End With

            With mvarValveLossVsTheta

                For I = 1 To .NumDataPoints
                    Dim Theta As Single = .XValue(I)
                    Dim LossOne As Single
                    ' Only loss types 0 (copied as is) and 7 (Kv converted to Cv) fill group 1.
                    ' Group 2 values are copied without conversion.
                    Select Case LossType
                        Case 0
                            LossOne = .YValue(I, 1)
                        Case 7
                            LossOne = Kv_To_Cv(.YValue(I, 1))
                    End Select
                    Dim LossQ As Single = .YValue(I, 2)
                    ValveCvVsTheta.AddXYData(Theta, LossOne, 1, 0, False)
                    ValveCvVsTheta.AddXYData(Theta, LossQ, 2, -1, False)
                Next I

            End With

            ' Units are assigned before SetupArraysInSolverUnits, so that call runs with them in
            ' place. Group 2 takes the preferred display unit for check-valve loss.
            ValveCvVsTheta.XUnits = "deg"
            ValveCvVsTheta.YUnits(1) = "None"
            ValveCvVsTheta.YUnits(2) = GetCustomDisplayUnit(parameterDataEnum.CheckValveLoss, ParameterData.PreferredUnits(parameterDataEnum.CheckValveLoss))
            ValveCvVsTheta.SetupArraysInSolverUnits(-1, -1, -1, False, -1)

        ElseIf (ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk) Then
            TransCheckValveClosedOnForce = False


            MaxTravelLengthFt = Convert_To_Feet(MaxTravelLengthUserUnits) * MaxTravelLengthUser

            DiskAreaFt2 = Convert_To_Feet_Squared(DiskAreaUserUnits_Trans) * DiskAreaUser_Trans
            DiskWeightLbf = Convert_To_lbf(DiskWeightUserUnits_Trans) * DiskWeightUser_Trans

            ' DiskMass takes the lbf weight value directly, with no conversion.
            DiskMass = DiskWeightLbf

            SpringConstant = SpringConstantUser_Trans * Convert_To_lbf_p_ft(SpringConstantUserUnits_Trans)

            ValveClosedSpringForce = ValveClosedForceUser * Convert_To_lbf(ValveClosedForceUserUnits)
            ' Same preload rule as the swing model: without a positive spring, ZeroForceLengthFt
            ' equals the full travel; otherwise it lies ValveClosedSpringForce/SpringConstant
            ' beyond it.
            FullCloseLengthFt = MaxTravelLengthFt
            If SpringConstant <= 0 Then
                ZeroForceLengthFt = FullCloseLengthFt
            Else
                ZeroForceLengthFt = (ValveClosedSpringForce / SpringConstant + MaxTravelLengthFt)
            End If


            ' The weight component along the orientation plus the closed spring force, divided by
            ' 144 times the disk area. Weight 5 at 90°, force 3 and area 0.1 ft² give 8 / 14.4 ≈
            ' 0.556 psid.
            DeltaPressure = (DiskWeightLbf * Math.Sin(ValveOrientationAngle * Degrees2Radians) + ValveClosedSpringForce) / (DiskAreaFt2 * 144)
            DeltaPressureUnits = "psid"
            DeltaPressureSolver = DeltaPressure

            ValveCvVsTranslation.ClearAllXYData()
            ValveCvVsTranslation.ResetNumYGroups(1)

            With mvarValveLossVsTranslation


                For I = 1 To .NumDataPoints
                    ' Table X values are in the travel-length user units, so each is scaled by the
                    ' same factor as MaxTravelLengthUser to put it in feet.
                    Dim Translation As Single = Convert_To_Feet(MaxTravelLengthUserUnits) * .XValue(I)

                    Dim LossOne As Single
                    Select Case LossType
                        Case 0
                            LossOne = .YValue(I, 1)
                        Case 7
                            LossOne = Kv_To_Cv(.YValue(I, 1))
                    End Select

                    ValveCvVsTranslation.AddXYData(Translation, LossOne, 1, 0, False)
                Next I
            End With

            ValveCvVsTranslation.XUnits = "feet"
            ValveCvVsTranslation.YUnits(1) = "None"
            ValveCvVsTranslation.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
        End If

        ' Runs last, after all unit conversions, and seeds the solver loss from the current user
        ' loss.
        SetSolverLossValue(LossValueUser)
    End Sub

    ''' <summary>
    ''' Prepares the per-run transient state from the valve inputs and the current steady values. It
    ''' recomputes the same geometry as SetupInitialSolverData, so it does not depend on that
    ''' method's results, but it does need SteadyTheta, SteadyXPos, pipe flow and the junction state
    ''' already set.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)


        Dim PipeIndex As Integer
        Dim DiskRadius_ft As Single
        Dim Degrees2Radians As Single = CSng(Math.PI / 180)


        ' The transient starts in the valve state the steady run left, as the junction status
        ' (open or closed) the transient solver reads.
        TransientState = JctObj(ParentJctIndex).GetJctState()
        TransientStartTime = 0

        ' A special condition of 1 or more turns off the opening, closing and overall transients
        ' regardless of the data. Otherwise TransientData(0) drives opening and TransientData(1)
        ' drives closing, and a transient exists if the first Y group of either one varies.
        If TransientSpecialCondition >= 1 Then

            TransientExists = False
            TransientExistsOpening = False
            TransientExistsClosing = False
        Else

            TransientExistsOpening = TransientData(0).YDataVaries(1)
            TransientExistsClosing = TransientData(1).YDataVaries(1)
            If TransientExistsOpening = True Or TransientExistsClosing = True Then
                TransientExists = True
            Else
                TransientExists = False
            End If
        End If

        ' calculate all of the current K and Cv values based on current state at
        ' steady state
        PipeIndex = JctObj(Me.ParentJctIndex).PipeIndex(1)

        ' Squared ratio of the first pipe's reduced area to the base area; 0.2 ft² over 0.1 ft²
        ' gives 4. It rescales a K value given on the base area.
        LossAreaMultiplier = CSng((PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / BaseAreaSqFt) ^ 2)

        ' Type 0 stores Cv, type 7 stores Kv and type 1 stores K, and the missing pair is derived
        ' by conversion. A K of 0 marks both Cv and Kv as -1. Other loss types leave the steady
        ' values as they were.
        Select Case LossType
            Case 0

                SteadyCV = mvarUserLossValue
                SteadyKv = Cv_To_Kv(SteadyCV)

            Case 7

                SteadyCV = Kv_To_Cv(mvarUserLossValue)
                SteadyKv = mvarUserLossValue

            Case 1

                SteadyK = mvarUserLossValue * LossAreaMultiplier

                If SteadyK = 0 Then
                    SteadyCV = -1
                    SteadyKv = -1
                Else
                    SteadyCV = Cv_From_K_Fathom(PipeIndex, SteadyK, diaChangeEnum.diaSolverReduced)
                    SteadyKv = Cv_To_Kv(SteadyCV)
                End If

        End Select


        ' A junction with model status 5 or special condition 1 starts with zero Cv and Kv.
        ' Otherwise only models other than swing and translating disk divide the steady values by
        ' the square root of the design factor; Cv 100 with a factor of 4 gives 50. The two disk
        ' models leave LastCv and LastKv untouched here.
        If JctObj(ParentJctIndex).ModelStatus = 5 Or JctObj(ParentJctIndex).SpecialCondition = 1 Then
            LastCv = 0
            LastKv = 0
        ElseIf (ValveInertiaModel <> CheckValve.checkvalveInertiaType.SwingCheck) And (ValveInertiaModel <> CheckValve.checkvalveInertiaType.TranslatingDisk) Then

            ' set all K Values to the correct delta P for each option

            LastCv = CSng(SteadyCV * 1 / (JctObj(ParentJctIndex).DesignFactor ^ 0.5))
            LastKv = CSng(SteadyKv * 1 / (JctObj(ParentJctIndex).DesignFactor ^ 0.5))
        End If

        StartIndex = 0

        ' Same Traditional-model conversion as in SetupInitialSolverData, recomputed here with the
        ' junction density at this point.
        If UnitsExist(DeltaPressureUnits) Then
            If ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional Then
                Select Case DeltaPressureType
                    Case 0
                        ' ft of flow media
                        DeltaPressureSolver = DeltaPressure * Convert_To_Feet(DeltaPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
                    Case 1
                        ' psi
                        DeltaPressureSolver = ConvertPressure(DeltaPressure, DeltaPressureUnits, "", -1)
                End Select
            End If
        End If

        ' Recomputed from the second pipe exactly as in SetupInitialSolverData.
        CloseFlowrateSolver = 0
        If UnitsExist(CloseVelocityUnits) Then

            PipeIndex = JctObj(Me.ParentJctIndex).PipeIndex(2)

            CloseFlowrateSolver = CloseVelocity * Convert_to_FPS(CloseVelocityUnits) * JctObj(Me.ParentJctIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
        End If

        ' In the swing model the disk starts at the steady angle, and the geometry, spring and
        ' fluid-mass values are rebuilt exactly as in SetupInitialSolverData.
        If ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then

            ' set old and new theta to the steady state value

            PrevTheta = SteadyTheta
            OldTheta = SteadyTheta

            ' setup constants
            LengthToCGFt = Convert_To_Feet(LengthToCGUserUnits) * LengthToCGUser

            DiskAreaFt2 = Convert_To_Feet_Squared(DiskAreaUserUnits) * DiskAreaUser
            DiskRadius_ft = CommonNumbers.Sqrt(DiskAreaFt2 / (Math.PI))

            DiskWeightLbf = Convert_To_lbf(DiskWeightUserUnits) * DiskWeightUser

            If UnitsExist(SpringConstantUserUnits) Then
                SpringConstant = SpringConstantUser * Convert_To_lbf_ft(SpringConstantUserUnits.Replace("/deg", ""))
            Else
                SpringConstant = 0
            End If
            If UnitsExist(ValveClosedTorqueUserUnits) Then
                ValveClosedTorque = ValveClosedTorqueUser * Convert_To_lbf_ft(ValveClosedTorqueUserUnits)
            Else
                ValveClosedTorque = 0
            End If


            Select Case FluidMassType
                Case checkvalveFluidMassType.Calculated


                    FluidMass = 4 / 3 * Math.PI * CDbl(DiskRadius_ft ^ 3) * PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).rho
                Case checkvalveFluidMassType.User
                    ' calculate user fluid mass
                    If UnitsExist(FluidMassUserUnits) Then


                        FluidMass = Convert_To_lbm(FluidMassUserUnits) * FluidMassUser
                    Else
                        FluidMass = 0
                    End If
                Case checkvalveFluidMassType.None
                    FluidMass = 0
            End Select


            DiskInertia = Convert_To_lbm_ft2(DiskInertiaUserUnits) * DiskInertiaUser + 1.25 * CDbl(DiskRadius_ft ^ 2) * FluidMass

            If SpringConstant <= 0 Then
                ThetaS = ThetaMax
            Else
                ThetaS = (ValveClosedTorque / SpringConstant + ThetaMax)
            End If

            ' Same formula as in the initial setup, but only DeltaPressureSolver is written;
            ' DeltaPressure and its units are left alone. Any result below 1.0E-4, negatives
            ' included, is set to 0.
            DeltaPressureSolver = (DiskWeightLbf * LengthToCGFt *
                                    Math.Cos((ThetaMax - ValveOrientationAngle) * Degrees2Radians) + SpringConstant *
                                    (ThetaS - ThetaMax)) /
                                    (144 * LengthToCGFt * DiskAreaFt2)
            If DeltaPressureSolver < 1.0E-4 Then
                DeltaPressureSolver = 0
            End If


            ' The loss-versus-angle curve is rebuilt from the user table with the same rules as in
            ' SetupInitialSolverData.
            With ValveCvVsTheta
                .ClearAllXYData()
                .ResetNumYGroups(2)
            End With

            With mvarValveLossVsTheta

                For I As Integer = 1 To .NumDataPoints
                    Dim Theta As Single = .XValue(I)
                    Dim LossOne As Single
                    Select Case LossType
                        Case 0
                            LossOne = .YValue(I, 1)
                        Case 7
                            LossOne = Kv_To_Cv(.YValue(I, 1))
                    End Select
                    Dim LossQ As Single = .YValue(I, 2)
                    ValveCvVsTheta.AddXYData(Theta, LossOne, 1, 0, False)
                    ValveCvVsTheta.AddXYData(Theta, LossQ, 2, -1, False)
                Next I

            End With

            ValveCvVsTheta.XUnits = "deg"
            ValveCvVsTheta.YUnits(1) = "None"
            ValveCvVsTheta.YUnits(2) = GetCustomDisplayUnit(parameterDataEnum.CheckValveLoss, ParameterData.PreferredUnits(parameterDataEnum.CheckValveLoss))
            ValveCvVsTheta.SetupArraysInSolverUnits(-1, -1, -1, False, -1)


        ElseIf ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then


            ' Both the previous and the old position start at the steady position.
            PrevXPos = SteadyXPos
            OldXPos = SteadyXPos

            MaxTravelLengthFt = Convert_To_Feet(MaxTravelLengthUserUnits) * MaxTravelLengthUser


            DiskAreaFt2 = Convert_To_Feet_Squared(DiskAreaUserUnits_Trans) * DiskAreaUser_Trans

            DiskWeightLbf = Convert_To_lbf(DiskWeightUserUnits_Trans) * DiskWeightUser_Trans

            DiskMass = DiskWeightLbf

            SpringConstant = SpringConstantUser_Trans * Convert_To_lbf_p_ft(SpringConstantUserUnits_Trans)

            ValveClosedSpringForce = ValveClosedForceUser * Convert_To_lbf(ValveClosedForceUserUnits)

            ' Unlike the swing model, a calculated fluid mass is not computed here. FluidMass is
            ' set to 0 and CalcFluidMass to 1, while the other choices clear the flag.
            Select Case FluidMassType
                Case checkvalveFluidMassType.Calculated
                    ' clear this and set calculate fluid mass flag
                    FluidMass = 0

                    CalcFluidMass = 1 ' set so that the solver calculates the fluid mass

                Case checkvalveFluidMassType.User
                    ' calculate user fluid mass
                    If UnitsExist(FluidMassUserUnits) Then


                        FluidMass = Convert_To_lbm(FluidMassUserUnits) * FluidMassUser
                    Else
                        FluidMass = 0
                    End If
                    CalcFluidMass = 0
                Case checkvalveFluidMassType.None
                    FluidMass = 0
                    CalcFluidMass = 0
            End Select
            FullCloseLengthFt = MaxTravelLengthFt
            If SpringConstant <= 0 Then
                ZeroForceLengthFt = FullCloseLengthFt
            Else
                ZeroForceLengthFt = (ValveClosedSpringForce / SpringConstant + MaxTravelLengthFt)
            End If

            ' Same pressure formula as in SetupInitialSolverData; here both DeltaPressure and
            ' DeltaPressureSolver are updated.
            DeltaPressure = (DiskWeightLbf * Math.Sin(ValveOrientationAngle * Degrees2Radians) + ValveClosedSpringForce) / (DiskAreaFt2 * 144)
            DeltaPressureUnits = "psid"

            DeltaPressureSolver = DeltaPressure

            ValveCvVsTranslation.ClearAllXYData()
            ValveCvVsTranslation.ResetNumYGroups(1)

            With mvarValveLossVsTranslation

                ' Rebuilds the loss-versus-travel curve in feet, as in the initial setup.
                For I As Integer = 1 To .NumDataPoints
                    Dim Translation As Single = Convert_To_Feet(MaxTravelLengthUserUnits) * .XValue(I)

                    Dim LossOne As Single
                    Select Case LossType
                        Case 0
                            LossOne = .YValue(I, 1)
                        Case 7
                            LossOne = Kv_To_Cv(.YValue(I, 1))
                    End Select

                    ValveCvVsTranslation.AddXYData(Translation, LossOne, 1, 0, False)
                Next I
            End With

            ValveCvVsTranslation.XUnits = "feet"
            ValveCvVsTranslation.YUnits(1) = "None"
            ValveCvVsTranslation.SetupArraysInSolverUnits(-1, -1, -1, False, -1)

        ElseIf ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration Then

            ' setup initial data for checkvalve closing on pipe deceleration

            PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)

            ' Uses the first pipe's reduced diameter and its steady velocity, computed as flow
            ' divided by density and then by area; 62.4 / 62.4 / 0.5 gives 2.
            DiaForDecel = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)

            SteadyVelForDecel = PipeObj(PipeIndex).OutputFlowPipe / JctObj(ParentJctIndex).rho / PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)

            ' Unrecognized units give a minimum full-open velocity of 0.
            If UnitsExist(MinFullOpenVelocityUserUnits) Then
                MinFullOpenVelocity = Convert_to_FPS(MinFullOpenVelocityUserUnits) * MinFullOpenVelocityUser
            Else
                MinFullOpenVelocity = 0
            End If

            ResetCheckValve = False
            MaxClosingVelocity = 0
            ' The window length is turned into a whole number of time steps with CInt, which
            ' rounds halves to even: 0.05 over a 0.02 step is 2.5 and becomes 2. Any result below
            ' 2 is raised to 2. Each run starts a fresh DecelData list; a window of 0 or less sets
            ' the count to -1 and leaves DecelData as it was.
            If DecelWindowSize > 0 Then
                DecelWindowSizeTimeSteps = CInt(DecelWindowSize / SectioningData.TimeStep)
                If DecelWindowSizeTimeSteps < 2 Then DecelWindowSizeTimeSteps = 2
                DecelData = New List(Of Double)()
            Else
                DecelWindowSizeTimeSteps = -1
            End If
        End If

    End Sub
    Public Sub TransientUpdate()
    End Sub
End Class
