' Holds the wall, fluid, heat-transfer and geometry properties of a pipe, mostly in private mvar
' fields, with point coordinates read from the drawn GoStroke of mGoPipe.RealLink. Wall material,
' restraint and burial setters call UpdateWavespeed when the value changes, and a wavespeed change
' calls UpdateImpedance, so one edit spreads through the derived hydraulic values. Heat-transfer
' setters recompute cached per-model flux or rate values, using -1 or 0 where a value has not been
' computed. Several members take a diaChangeType that chooses between input and solver values,
' with or without reduction for internal insulation. The routines at the end keep material/size
' dimensions, additional losses and cost databases consistent, and map dependent pipe properties
' to grid rows.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Partial Friend Class Pipe_Cls


    ''' <summary>
    ''' Per-point Y value kept in mvarY, indexed from 1 to the stroke's PointsCount; a read outside
    ''' that range returns 0 and a write outside it is ignored.
    ''' </summary>
    Friend Property Ywksp(ByVal Index As Integer) As Single
        Get
            ' Errors are skipped only when EXE_Mode is set; otherwise they reach the caller.
            If EXE_Mode Then On Error Resume Next
            ' Example: with 4 stroke points, indices 1 through 4 read mvarY, while 0 or 5 return
            ' 0.
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                Return 0
            Else
                Return mvarY(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                mvarY(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 1-based bounds as Ywksp, but backed by mvarZactual.
    ''' </summary>
    Friend Property ZActual(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                Return 0
            Else
                Return mvarZactual(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                mvarZactual(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the Y coordinate of the stroke point at Index straight from the drawn link, so it
    ''' reflects the diagram rather than a stored array.
    ''' </summary>
    Friend Property Zwksp(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                Return 0
            Else
                Return CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(Index).Y
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                Dim MovePoint As System.Drawing.PointF
                Dim Diff As Single

                'UPGRADE_WARNING: Couldn't resolve default property of object mGoPipe.RealLink.GetPoint(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MovePoint = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(Index)
                Diff = MovePoint.Y - Value
                With CType(mGoPipe.RealLink, Northwoods.Go.GoStroke)
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last point of the stroke, at index PointsCount - 1; if reading it throws, the exception is
    ''' swallowed and the default PointF at (0,0) is returned.
    ''' </summary>
    Friend ReadOnly Property PointEnd() As System.Drawing.PointF
        Get
            Try
                'UPGRADE_WARNING: Couldn't resolve default property of object mGoPipe.RealLink.GetPoint(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                PointEnd = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount - 1)
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>
    ''' First stroke point, at index 0, with the same swallow-and-return-default behavior as
    ''' PointEnd.
    ''' </summary>
    Friend ReadOnly Property PointStart() As System.Drawing.PointF
        Get
            Try
                'UPGRADE_WARNING: Couldn't resolve default property of object mGoPipe.RealLink.GetPoint(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                PointStart = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(0)
            Catch ex As Exception
            End Try

        End Get
    End Property

    ''' <summary>
    ''' No bounds check here; an Index outside mvarHTResistance raises an error unless EXE_Mode
    ''' makes it skip.
    ''' </summary>
    Friend Property HTResistance(ByVal Index As Integer) As HeatTransferResistance
        Get
            If EXE_Mode Then On Error Resume Next
            HTResistance = mvarHTResistance(Index)
        End Get
        Set(ByVal Value As HeatTransferResistance)
            If EXE_Mode Then On Error Resume Next
            mvarHTResistance(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Average pressure chosen by fallback: the mean of the stored inlet and outlet pressures, else
    ''' the mean of the two end junctions' stagnation pressures, else a fluid pressure or 14.7.
    ''' </summary>
    Friend ReadOnly Property OutputPipePressureAverage(Optional ByVal SectionNumber As Integer = -1) As Double
        Get
            ' The test is on the sum, so inlet 20 and outlet 30 give (20 + 30) / 2 = 25, while a
            ' sum of exactly 0 drops to the junction path.
            If mvarPipePressureInlet + mvarPipePressureOutlet <> 0# Then
                If SectionNumber < 0 Then
                    OutputPipePressureAverage = (mvarPipePressureInlet + mvarPipePressureOutlet) / 2.0#
                End If
            Else
                ' Both junction indices must be positive; otherwise no junction pressure is read
                ' and the fluid default is used directly.
                If UpstreamJctIndex > 0 And DownstreamJctIndex > 0 Then
                    OutputPipePressureAverage = (JctObj(UpstreamJctIndex).OutputPressureStag + JctObj(DownstreamJctIndex).OutputPressureStag) / 2.0#
                    ' A non-positive junction average is replaced by the same default used when
                    ' the pipe has no junctions.
                    If OutputPipePressureAverage <= 0 Then
                        ' For a nonzero FluidGroup the default is a fixed 14.7; for group 0 the
                        ' user FluidPressure is converted to psia when its units are recognized.
                        If FluidGroup <> 0 Then
                            OutputPipePressureAverage = 14.7
                        Else
                            If UnitsExist(FluidPressureUnits) Then
                                OutputPipePressureAverage = ConvertPressure(FluidPressure, FluidPressureUnits, "psia", -1)
                            Else
                                OutputPipePressureAverage = 14.7
                            End If
                        End If
                    End If
                Else
                    If FluidGroup <> 0 Then
                        OutputPipePressureAverage = 14.7
                    Else
                        If UnitsExist(FluidPressureUnits) Then
                            OutputPipePressureAverage = ConvertPressure(FluidPressure, FluidPressureUnits, "psia", -1)
                        Else
                            OutputPipePressureAverage = 14.7
                        End If
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Location 1 gives the starting elevation and 2 the end elevation of the last length segment;
    ''' any other value leaves the result at 0.
    ''' </summary>
    Friend ReadOnly Property PipeElevationFeet(ByVal Location As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                PipeElevationFeet = mvarBeginElevationFeet
            ElseIf Location = 2 Then
                PipeElevationFeet = mvarLengthSegmentEndElevFeet(mvarNumLengthSegments)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Write-only slot of mvarWallConductivityConstantData; no bounds or units check, and nothing
    ''' is recomputed.
    ''' </summary>
    Friend WriteOnly Property WallConductivityConstantData(ByVal Index As Integer) As Single
        Set(ByVal Value As Single)
            mvarWallConductivityConstantData(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Wavespeed is recomputed only when the thickness actually changes and its units are
    ''' recognized, so a thickness set before its units defers the update until WallThicknessUnits
    ''' is set.
    ''' </summary>
    Friend Property WallThickness() As Single
        Get
            WallThickness = mvarWallThickness
        End Get
        Set(ByVal Value As Single)
            If mvarWallThickness <> Value Then
                mvarWallThickness = Value
                If UnitsExist(mvarWallThicknessUnits) Then UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting the units after the value triggers the deferred wavespeed update; assigning the same
    ''' string again does nothing.
    ''' </summary>
    Friend Property WallThicknessUnits() As String
        Get
            WallThicknessUnits = mvarWallThicknessUnits
        End Get
        Set(ByVal Value As String)
            If mvarWallThicknessUnits <> Value Then
                mvarWallThicknessUnits = Value
                If UnitsExist(mvarWallThicknessUnits) Then UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as WallThickness: a changed value with recognized units triggers
    ''' UpdateWavespeed.
    ''' </summary>
    Friend Property ModulusElasticity() As Single
        Get
            ModulusElasticity = mvarModulusElasticity
        End Get
        Set(ByVal Value As Single)
            If mvarModulusElasticity <> Value Then
                mvarModulusElasticity = Value
                If UnitsExist(mvarModulusElasticityUnits) Then UpdateWavespeed()
            End If
        End Set
    End Property

    Friend Property ModulusElasticityUnits() As String
        Get
            ModulusElasticityUnits = mvarModulusElasticityUnits
        End Get
        Set(ByVal Value As String)
            If mvarModulusElasticityUnits <> Value Then
                mvarModulusElasticityUnits = Value
                If UnitsExist(mvarModulusElasticityUnits) Then UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unitless, so any change recomputes the wavespeed at once; an equal value is a no-op.
    ''' </summary>
    Friend Property PoissonRatio() As Single
        Get
            PoissonRatio = mvarPoissonRatio
        End Get
        Set(ByVal Value As Single)
            If mvarPoissonRatio <> Value Then
                mvarPoissonRatio = Value
                UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' A changed restraint selection recomputes wavespeed with no unit check.
    ''' </summary>
    Friend Property RestraintType() As Integer
        Get
            RestraintType = mvarRestraintType
        End Get
        Set(ByVal Value As Integer)
            If mvarRestraintType <> Value Then
                mvarRestraintType = Value
                UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unitless like RestraintType, so any change recomputes wavespeed.
    ''' </summary>
    Friend Property RestraintValue() As Single
        Get
            RestraintValue = mvarRestraintValue
        End Get
        Set(ByVal Value As Single)
            If mvarRestraintValue <> Value Then
                mvarRestraintValue = Value
                UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like WallThickness, the update waits until RockSoilRigidityUnits is recognized.
    ''' </summary>
    Friend Property RockSoilRigidity() As Single
        Get
            RockSoilRigidity = mvarRockSoilRigidity
        End Get
        Set(ByVal Value As Single)
            If mvarRockSoilRigidity <> Value Then
                mvarRockSoilRigidity = Value
                If UnitsExist(mvarRockSoilRigidityUnits) Then UpdateWavespeed()
            End If
        End Set
    End Property

    Friend Property RockSoilRigidityUnits() As String
        Get
            RockSoilRigidityUnits = mvarRockSoilRigidityUnits
        End Get
        Set(ByVal Value As String)
            If mvarRockSoilRigidityUnits <> Value Then
                mvarRockSoilRigidityUnits = Value
                If UnitsExist(mvarRockSoilRigidityUnits) Then UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' A percentage with no units; any change recomputes wavespeed.
    ''' </summary>
    Friend Property BuriedPipePercentWavespeedIncreased() As Single
        Get
            BuriedPipePercentWavespeedIncreased = mvarBuriedPipePercentWavespeedIncreased
        End Get
        Set(ByVal Value As Single)
            If mvarBuriedPipePercentWavespeedIncreased <> Value Then
                mvarBuriedPipePercentWavespeedIncreased = Value
                UpdateWavespeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' A changed value or unit string calls UpdateImpedance, the next step of the chain started by
    ''' the wall-property setters.
    ''' </summary>
    Friend Property Wavespeed() As Single
        Get
            Wavespeed = mvarWavespeed
        End Get
        Set(ByVal Value As Single)
            If mvarWavespeed <> Value Then
                mvarWavespeed = Value
                UpdateImpedance()
            End If
        End Set
    End Property

    Friend Property WavespeedUnits() As String
        Get
            WavespeedUnits = mvarWavespeedUnits
        End Get
        Set(ByVal Value As String)
            If mvarWavespeedUnits <> Value Then
                mvarWavespeedUnits = Value
                UpdateImpedance()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain indexed storage with no bounds check.
    ''' </summary>
    Friend Property WallConductivityIndex(ByVal Index As Integer) As Integer
        Get
            WallConductivityIndex = mvarWallConductivityIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarWallConductivityIndex(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as entered; no conversion or recomputation happens on set.
    ''' </summary>
    Friend Property AmbientTemperature() As Single
        Get
            AmbientTemperature = mvarAmbientTemperature
        End Get
        Set(ByVal Value As Single)
            mvarAmbientTemperature = Value
        End Set
    End Property

    Friend Property AmbientTemperatureUnits() As String
        Get
            AmbientTemperatureUnits = mvarAmbientTemperatureUnits
        End Get
        Set(ByVal Value As String)
            mvarAmbientTemperatureUnits = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the model does not refresh the cached flux or rate derived in
    ''' HeatFluxWithConvection and U; those are recomputed only when the values or their units are
    ''' set.
    ''' </summary>
    Friend Property HeatTransferModel() As HT
        Get
            HeatTransferModel = mvarHeatTransferModel
        End Get
        Set(ByVal Value As HT)
            mvarHeatTransferModel = Value
        End Set
    End Property

    ''' <summary>
    ''' The cached mvarPipeHeatFluxWithConvection is reset to 0 and recomputed only for the HeatFlux
    ''' and HeatFluxConvection models with recognized units; any other model leaves it at 0.
    ''' </summary>
    Friend Property HeatFluxWithConvection() As Single
        Get
            HeatFluxWithConvection = mvarHeatFluxWithConvection
        End Get
        Set(ByVal Value As Single)
            mvarHeatFluxWithConvection = Value
            mvarPipeHeatFluxWithConvection = 0
            If UnitsExist(mvarHeatFluxWithConvectionUnits) Then
                Select Case HeatTransferModel
                    Case HT.HeatFlux, HT.HeatFluxConvection
                        ' Example: value 2 with a unit factor of 1 gives 2 * 1 * 3600 = 7200, the
                        ' factor 3600 scaling a per-second figure to per hour.
                        mvarPipeHeatFluxWithConvection = mvarHeatFluxWithConvection * Convert_To_Btu_p_s_ft2(mvarHeatFluxWithConvectionUnits) * 3600.0#
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the value setter, so the cached flux is right whichever of value and units is set
    ''' last.
    ''' </summary>
    Friend Property HeatFluxWithConvectionUnits() As String
        Get
            HeatFluxWithConvectionUnits = mvarHeatFluxWithConvectionUnits
        End Get
        Set(ByVal Value As String)
            mvarHeatFluxWithConvectionUnits = Value
            mvarPipeHeatFluxWithConvection = 0
            If UnitsExist(mvarHeatFluxWithConvectionUnits) Then
                Select Case HeatTransferModel
                    Case HT.HeatFlux, HT.HeatFluxConvection
                        mvarPipeHeatFluxWithConvection = mvarHeatFluxWithConvection * Convert_To_Btu_p_s_ft2(mvarHeatFluxWithConvectionUnits) * 3600.0#
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Static pressure is derived on each read from the stagnation pressure at Location, the pipe
    ''' flow, the insulation-reduced solver area and the density rho; nothing is stored.
    ''' </summary>
    Friend Property OutputPressureStatic(ByVal Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next
            OutputPressureStatic = SolveMod.StaticPress(OutputPressureStag(Location), OutputFlowPipe, Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced), rho)
        End Get
        Set(ByVal value As Double)

        End Set

    End Property

    Friend Property OutputTemperatureStatic(ByVal Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next

        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next
            ' Location 1 stores the inlet static temperature; any other value stores the outlet.
            If Location = 1 Then
                mvarPipeTempInletStatic = Value
            Else
                mvarPipeTempOutletStatic = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing the U units marks the convection coefficients, heat flux and heat rate as not
    ''' computed by setting them to -1.
    ''' </summary>
    Friend Property U_Units() As String
        Get
            U_Units = mvarU_Units
        End Get
        Set(ByVal Value As String)
            mvarU_Units = Value
            mvarAmbientConvectionCoef = -1
            mvarInternalConvectionCoefUser = -1
            mvarPipeHeatFlux = -1
            mvarPipeHeatRate = -1
        End Set
    End Property

    ''' <summary>
    ''' Heat flux and heat rate start at -1; with recognized units, the HeatFlux model fills the
    ''' flux and FixedHeatRate fills the rate, so after this set at most one of them differs from
    ''' -1.
    ''' </summary>
    Friend Property U() As Single
        Get
            U = mvarU
        End Get
        Set(ByVal Value As Single)
            mvarU = Value
            mvarPipeHeatFlux = -1
            mvarPipeHeatRate = -1
            If UnitsExist(mvarU_Units) Then
                Select Case HeatTransferModel
                    Case HT.HeatFlux
                        mvarPipeHeatFlux = U * Convert_To_Btu_p_s_ft2(mvarU_Units)
                    Case HT.FixedHeatRate
                        mvarPipeHeatRate = U * Convert_To_Btu_p_s(mvarU_Units)
                End Select

            End If
        End Set
    End Property

    ''' <summary>
    ''' The solver copy follows every input assignment, so both selections of RoughnessDBSelect
    ''' agree until something writes mvarSolverRoughnessDB separately.
    ''' </summary>
    Friend Property RoughnessDB() As String
        Get
            RoughnessDB = mvarRoughnessDB
        End Get
        Set(ByVal Value As String)
            mvarRoughnessDB = Value

            mvarSolverRoughnessDB = mvarRoughnessDB
        End Set
    End Property

    ''' <summary>
    ''' Input and input-reduced read the user value, solver and solver-reduced the solver copy; any
    ''' other diaChangeType returns Nothing.
    ''' </summary>
    Friend ReadOnly Property RoughnessDBSelect(Optional ByVal diaChangeType As GlobalDeclarations.diaChangeEnum = diaChangeEnum.diaSolver) As String
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    RoughnessDBSelect = mvarRoughnessDB

                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    RoughnessDBSelect = mvarSolverRoughnessDB
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Read-only here; holds -1 after U_Units is set until something else assigns it.
    ''' </summary>
    Friend ReadOnly Property InternalConvectionCoefUser() As Single
        Get
            InternalConvectionCoefUser = mvarInternalConvectionCoefUser

        End Get
    End Property

    ''' <summary>
    ''' Input gives the entered width, input-reduced computes the insulation-reduced width on each
    ''' call, solver gives the solver width and solver-reduced a cached reduced width; both reduced
    ''' cases fall back to the unreduced width without internal insulation.
    ''' </summary>
    Friend ReadOnly Property DuctWidthFeet(Optional ByVal diaChangeType As GlobalDeclarations.diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        Get
            Dim HalfChange As Boolean
            Select Case diaChangeType

                Case diaChangeEnum.diaInput
                    DuctWidthFeet = mvarDuctWidthFeet
                Case diaChangeEnum.diaInputReduced
                    If InternalInsulationExists Then
                        HalfChange = False
                        DuctWidthFeet = ReducedDuctDimensionForInternalInsulation(mvarDuctWidthFeet, HalfChange)
                    Else
                        DuctWidthFeet = mvarDuctWidthFeet
                    End If
                Case diaChangeEnum.diaSolver
                    DuctWidthFeet = mvarSolverDuctWidthFeet
                Case diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        DuctWidthFeet = mvarSolverDuctWidthFeetReduced
                    Else
                        DuctWidthFeet = mvarSolverDuctWidthFeet
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same selection rules as DuctWidthFeet, applied to the height fields.
    ''' </summary>
    Friend ReadOnly Property DuctHeightFeet(Optional ByVal diaChangeType As GlobalDeclarations.diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        Get
            Dim HalfChange As Boolean
            Select Case diaChangeType

                Case diaChangeEnum.diaInput
                    DuctHeightFeet = mvarDuctHeightFeet
                Case diaChangeEnum.diaInputReduced
                    If InternalInsulationExists Then
                        HalfChange = False
                        DuctHeightFeet = ReducedDuctDimensionForInternalInsulation(mvarDuctHeightFeet, HalfChange)
                    Else
                        DuctHeightFeet = mvarDuctHeightFeet
                    End If
                Case diaChangeEnum.diaSolver
                    DuctHeightFeet = mvarSolverDuctHeightFeet
                Case diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        DuctHeightFeet = mvarSolverDuctHeightFeetReduced
                    Else
                        DuctHeightFeet = mvarSolverDuctHeightFeet
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Indexed storage with no bounds check; SP_Y uses the same indices.
    ''' </summary>
    Friend Property SP_X(ByVal Index As Integer) As Single
        Get
            SP_X = mvarSP_X(Index)
        End Get
        Set(ByVal Value As Single)
            mvarSP_X(Index) = Value
        End Set
    End Property

    Friend Property SP_Y(ByVal Index As Integer) As Single
        Get
            SP_Y = mvarSP_Y(Index)
        End Get
        Set(ByVal Value As Single)
            mvarSP_Y(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Written only by the rho setter, so it stays at its old value until a density is set.
    ''' </summary>
    Friend ReadOnly Property HToP() As Single
        Get
            HToP = mvarHToP
        End Get
    End Property

    ''' <summary>
    ''' Location defaults to 1 for the inlet; any other value means the outlet, on read and on
    ''' write.
    ''' </summary>
    Friend Property vp(Optional ByVal Location As Integer = 1) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                vp = mvarvpInlet
            Else
                vp = mvarvpOutlet
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                mvarvpInlet = Value
            Else
                mvarvpOutlet = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Updates HToP and the downstream pump only on an actual change, but rescales the NSL
    ''' resistance curve on every set once rho and the pipe ID are positive.
    ''' </summary>
    Friend Property rho() As Single
        Get
            rho = mvarrho
        End Get
        Set(ByVal Value As Single)
            Dim TempFluid As Fluid
            If mvarrho <> Value Then
                mvarrho = Value
                ' Example: rho 72 with Gravity 2 gives 72 * 2 / 144 = 1.0; the 144 divisor turns a
                ' per-square-foot value into a per-square-inch one.
                mvarHToP = mvarrho * SystemData.Gravity / 144.0#
                If DownstreamJctIndex > 0 Then
                    ' When the downstream junction has type 17, its JPump density-dependent values
                    ' are refreshed to match the new rho.
                    If JctObj(DownstreamJctIndex).JctType = 17 Then
                        'update pump curve derived properties
                        JctObj(DownstreamJctIndex).JPump.UpdateDensityDependentValues()
                    End If
                End If

            End If

            If mvarrho > 0 And IDFeet() > 0 Then
                Select Case SystemData.VariableProperties
                    ' VariableProperties 1 or 3 take the scaling data from the fluid at
                    ' FluidIndex; every other setting takes it from the fluid at Mod_HR.
                    Case 1, 3
                        If SystemData.ViscosityData.aes = ACCEL_SL Then
                            TempFluid = SystemData.ProjectFluid(FluidIndex)
                            ' The scaled curve is built only when the fluid has a positive
                            ' NSLScaleIDFeet, using the insulation-reduced solver ID and writing
                            ' into NSLResistanceData.
                            If TempFluid.NSLScaleIDFeet > 0 Then NSLCalcScaledCurve(TempFluid.NSLScaleIDFeet, TempFluid.NSLScaleData, IDFeet(diaChangeType:=GlobalDeclarations.diaChangeEnum.diaSolverReduced), NSLResistanceData, rho)
                            TempFluid = Nothing
                        End If
                    Case Else
                        TempFluid = SystemData.ProjectFluid(Mod_HR)

                        If SystemData.ViscosityData.aes = ACCEL_SL Then
                            TempFluid = SystemData.ProjectFluid(Mod_HR)
                            If TempFluid.NSLScaleIDFeet > 0 Then NSLCalcScaledCurve(TempFluid.NSLScaleIDFeet, TempFluid.NSLScaleData, IDFeet(diaChangeType:=GlobalDeclarations.diaChangeEnum.diaSolverReduced), NSLResistanceData, rho)
                            TempFluid = Nothing
                        End If

                End Select
            End If

        End Set
    End Property

    ''' <summary>
    ''' Stored as given; unlike rho, nothing derived is refreshed.
    ''' </summary>
    Friend Property mu() As Single
        Get
            mu = mvarmu
        End Get
        Set(ByVal Value As Single)
            mvarmu = Value
        End Set
    End Property

    Friend ReadOnly Property LengthTotalMeters() As Single
        Get
            LengthTotalMeters = mvarLengthTotalMeters
        End Get
    End Property

    Friend Property ViscosityData() As ViscosityModel
        Get
            If EXE_Mode Then On Error Resume Next
            ViscosityData = mvarViscosityData
        End Get
        Set(ByVal Value As ViscosityModel)
            If EXE_Mode Then On Error Resume Next
            mvarViscosityData = Nothing
            mvarViscosityData = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the true dimensions for a pipe index and writes them into this pipe's ID and, for
    ''' non-cylindrical shapes, both cross-section dimensions; ErrorFlag 1 with a message means no
    ''' usable dimension was found while a material, size or type is set.
    ''' </summary>
    Friend Sub ChkPipeMSTConsistency(ByRef SourcePipeIndex As Integer, ByRef SourcePipeGeom As Integer, ByRef ErrorFlag As Integer, ByRef ErrorString As String)
        ErrorFlag = 0
        ErrorString = ""

        'test to see if data is available that matches selected materials.  If data matches selected materials
        '   reset pipeis, wall thickness, and pressure rating may make sense at this time.
        Dim ID As Single = Nothing
        Dim IDUnits As String = Nothing
        Dim NCDim1 As Single = Nothing
        Dim NCDim1Units As String = Nothing
        Dim NCDim2 As Single = Nothing
        Dim NCDim2Units As String = Nothing
        Dim TempPipeIndex As Integer
        Dim TempPipeGeom As Integer
        ' SourcePipeIndex 0 means this pipe's own index and geometry; otherwise the caller's index
        ' and geometry are used.
        If SourcePipeIndex = 0 Then
            TempPipeIndex = PipeIndex
            TempPipeGeom = mvarGeometry
        Else
            TempPipeIndex = SourcePipeIndex
            TempPipeGeom = SourcePipeGeom
        End If
        ' Geometry 0 is a cylinder and needs only the ID; other geometries also return two
        ' cross-section dimensions.
        If TempPipeGeom = 0 Then 'cylinder
            GetTrueSize(TempPipeIndex, ID, IDUnits)
        Else
            GetTrueDimNonCyl(TempPipeIndex, NCDim1, NCDim1Units, NCDim2, NCDim2Units, ID, IDUnits)
        End If


        If ID > 0 And TempPipeGeom = 0 Then
            ' Conversion into this pipe's existing units happens only when checking itself with
            ' both unit strings recognized; if Convert_To_Feet(IDUnits) is 1/12 and
            ' Convert_From_Feet(mvarIDUnits) is 1, an ID of 6 becomes 0.5.
            If SourcePipeIndex = 0 And UnitsExist(IDUnits) And UnitsExist(mvarIDUnits) Then
                mvarID = ID * Convert_To_Feet(IDUnits) * Convert_From_Feet(mvarIDUnits)
                mvarIDUnits = mvarIDUnits.Trim()

            Else
                ' Otherwise the looked-up value and its units are taken as they are, replacing
                ' this pipe's units.
                mvarID = ID
                mvarIDUnits = IDUnits.Trim()
            End If
        ElseIf NCDim1 > 0 And NCDim2 > 0 And TempPipeGeom <> 0 Then
            ' Each dimension is converted on its own, so one can keep this pipe's units while
            ' another takes the looked-up units.
            If SourcePipeIndex = 0 And UnitsExist(NCDim1Units) And UnitsExist(mvarNonCylinderDimension1Units) Then
                mvarNonCylinderDimension1 = NCDim1 * Convert_To_Feet(NCDim1Units) * Convert_From_Feet(mvarNonCylinderDimension1Units)
                mvarNonCylinderDimension1Units = mvarNonCylinderDimension1Units.Trim()

            Else
                mvarNonCylinderDimension1 = NCDim1
                mvarNonCylinderDimension1Units = NCDim1Units
            End If

            If SourcePipeIndex = 0 And UnitsExist(NCDim2Units) And UnitsExist(mvarNonCylinderDimension2Units) Then
                mvarNonCylinderDimension2 = NCDim2 * Convert_To_Feet(NCDim2Units) * Convert_From_Feet(mvarNonCylinderDimension2Units)
                mvarNonCylinderDimension2Units = mvarNonCylinderDimension2Units.Trim()

            Else
                mvarNonCylinderDimension2 = NCDim2
                mvarNonCylinderDimension2Units = NCDim2Units
            End If

            ' The ID is also set for non-cylindrical shapes, by the same conversion rule as the
            ' cylinder case.
            If SourcePipeIndex = 0 And UnitsExist(IDUnits) And UnitsExist(mvarIDUnits) Then
                mvarID = ID * Convert_To_Feet(IDUnits) * Convert_From_Feet(mvarIDUnits)
                mvarIDUnits = mvarIDUnits.Trim()

            Else
                mvarID = ID
                mvarIDUnits = IDUnits.Trim()
            End If
        Else

            ' A pipe with no material, size and type selected is not an error; only a selection
            ' whose dimensions could not be found reports one.
            If EmptyString(Material) And EmptyString(Size) And EmptyString(MaterialType) Then
                'do nothing
            Else
                ErrorString = "Pipe " & ToSTR(mvarNumber) & ", error setting '" & Material & " " & Size & " " & MaterialType 'setting from clipboard, can't set
                ErrorFlag = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the ID change comes first, then area, additional loss K, wall thickness and
    ''' last wavespeed, which depends on the refreshed thickness.
    ''' </summary>
    Friend Sub UpdatePipeOnMSTAndIDChange(Optional ByVal ForceJctLossUpdate As Boolean = False)
        Dim diaChangeType As diaChangeEnum
        IDChange()
        diaChangeType = diaChangeEnum.diaInput
        CalcPipeArea(diaChangeType, ForceJctLossUpdate)
        ' Loss K is recomputed only when the pipe has a loss string.
        If Not String.IsNullOrEmpty(PipeLossString) Then
            diaChangeType = diaChangeEnum.diaInput
            UpdateAdditionalLossK(diaChangeType)
        End If
        diaChangeType = diaChangeEnum.diaInput
        UpdateWallThickness(diaChangeType)
        UpdateWavespeed()
    End Sub

    ''' <summary>
    ''' Returns True if any listed cost database is missing or has neither its weight nor its cost
    ''' field connected; unless CheckOnly is set, each such database is removed.
    ''' </summary>
    Friend Function RemoveDisconnectedDBs(Optional ByRef CheckOnly As Boolean = False) As Boolean
        If EXE_Mode Then On Error Resume Next

        Dim iIndex As Integer
        Dim DBFound As Boolean
        Dim DBName As String

        'remove any disconnected db's
        RemoveDisconnectedDBs = False

        ' After each removal the scan restarts from index 1, since RemoveCostDB changes the list,
        ' and stops once a full pass finds nothing; with CheckOnly, DBFound stays False, so the
        ' loop ends after the first hit.
        DBFound = True
        Do While DBFound
            DBFound = False
            ' The "%ALL%" entry ends a pass, so entries after it are not checked.
            For iIndex = 1 To mvarNumCostDBsUsed
                'UPGRADE_WARNING: Couldn't resolve default property of object mvarCostDBDesc(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If mvarCostDBDesc(iIndex) = "%ALL%" Then
                    Exit For
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object mvarCostDBDesc(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    DBName = mvarCostDBDesc(iIndex)
                    Dim DBIndex As Integer = DBCustom_Mod.GetDBIndex(DBName)
                    ' A GetDBIndex result of 0 means no database by that name exists.
                    If DBIndex = 0 Then
                        If Not CheckOnly Then
                            RemoveCostDB(DBName)
                            DBFound = True
                        End If
                        RemoveDisconnectedDBs = True
                        Exit For
                    ElseIf Not DatabaseObj(DBIndex).IsDBFieldConnected(iCostDBFields.CostDBFieldWeight) And Not DatabaseObj(DBIndex).IsDBFieldConnected(iCostDBFields.CostDBFieldCost) Then
                        If Not CheckOnly Then
                            RemoveCostDB(DBName)
                            DBFound = True
                        End If
                        RemoveDisconnectedDBs = True
                        Exit For
                    End If
                End If
            Next iIndex
        Loop


        ' An empty list is refilled with the "%ALL%" entry, in CheckOnly mode too.
        If mvarNumCostDBsUsed = 0 Then
            AddCostDB("%ALL%")
        End If


    End Function

    ''' <summary>
    ''' RefID identifies the loss item and non-positive IDs are ignored; a LossCategory of -1, the
    ''' default, means the category is looked up from RefID.
    ''' </summary>
    Friend Sub AddNewLossToPipe(ByRef RefID As Integer, ByRef LocalQuantity As Integer, Optional ByRef LossCategory As FittingLossItem.addlossCatEnum = CType(-1, FittingLossItem.addlossCatEnum), Optional ByRef LocalAngle As Single = Nothing, Optional ByRef LocalAreaRatio As Single = Nothing)

        Dim LossIndex As Integer
        If EXE_Mode Then On Error Resume Next

        If RefID <= 0 Then Exit Sub

        If LossCategory = CType(-1, FittingLossItem.addlossCatEnum) Then LossCategory = AddLossMgr.GetAddLossCatFromRef(RefID)

        LossIndex = AddLossMgr.GetAddLossIndex(RefID)

        ' After adding, the loss string is rebuilt from the loss object and the input K
        ' recomputed, keeping PipeLossString and K in step with the loss list.
        mvarAddLossObj.AddNewLoss(LossCategory, RefID, LocalQuantity, LocalAngle, LocalAreaRatio, LossIndex)

        mvarPipeLossString = mvarAddLossObj.BuildLossString

        Dim Change As diaChangeEnum = GlobalDeclarations.diaChangeEnum.diaInput
        UpdateAdditionalLossK(Change)
    End Sub

    ''' <summary>
    ''' Appends every additional loss of the other pipe with its category, quantity, angle and area
    ''' ratio, then rebuilds the loss string and K once.
    ''' </summary>
    Friend Sub CombineLossesFromPipe(ByRef OtherPipeIndex As Integer)

        If EXE_Mode Then On Error Resume Next
        ' A missing other pipe leaves this pipe unchanged.
        If PipeObj(OtherPipeIndex) Is Nothing Then Exit Sub

        With PipeObj(OtherPipeIndex).AddLossObj
            For LocalLossNumber = 1 To .NumAddLosses
                Dim LossIndex As Integer = AddLossMgr.GetAddLossIndex(.LossID(LocalLossNumber))

                'UPGRADE_WARNING: Couldn't resolve default property of object .LossID(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mvarAddLossObj.AddNewLoss(.LossCategory(LocalLossNumber), .LossID(LocalLossNumber), .Quantity(LocalLossNumber), .Angle(LocalLossNumber), .AreaRatio(LocalLossNumber), LossIndex)
            Next LocalLossNumber

        End With

        mvarPipeLossString = mvarAddLossObj.BuildLossString

        Dim Change As diaChangeEnum = GlobalDeclarations.diaChangeEnum.diaInput
        UpdateAdditionalLossK(Change)
    End Sub

    ''' <summary>
    ''' Returns the grid row numbers, from 1 upward, whose RowData is a property that depends on
    ''' pipeProperty; row 0 is never checked.
    ''' </summary>
    Public Function GetGridRowsOfDependentPipeProperties(ByVal GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pipeProperty As Integer) As List(Of Integer)
        Dim i As Integer, iCol As Integer
        Dim j As Integer
        GetGridRowsOfDependentPipeProperties = New List(Of Integer)
        Dim RowsOfDependentPipeProperties As New List(Of Integer)

        GetPipePropertiesDependentOnPipeProperty(GEGrid, pipeProperty, RowsOfDependentPipeProperties)

        For i = 1 To GEGrid.Rows - 1
            If RowsOfDependentPipeProperties.Contains(GEGrid.RowData(i)) Then
                GetGridRowsOfDependentPipeProperties.Add(i)
            ElseIf GEGrid.RowData(i) = Pipe_Cls.pipelistItems.pipelistHTResistance Then
                ' j keeps the first resistance row seen and stays 0 until one is found.
                If j = 0 Then j = i
                iCol = i - j + 10000
                If RowsOfDependentPipeProperties.Contains(iCol) Then
                    GetGridRowsOfDependentPipeProperties.Add(i)
                End If
            End If
        Next
    End Function
End Class
