' Keeps a pipe's derived properties consistent with its inputs. It restores archived solver
' output, recomputes wavespeed and the B value from material, fluid and restraint data, and
' refreshes roughness and wall thickness from the pipe material list. It also records per-section
' transient extremes and edits the Xwksp/Ywksp vertex coordinates of the drawn pipe. Several
' routines return at once while LoadFlag is set, and SetLoadFlagForObj sets it, so derived values
' are not recomputed while a model is being loaded. UpdateWavespeed always finishes through
' UpdateImpedance, so B follows every wavespeed change.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Northwoods.Go
Imports NationalInstruments
Imports System.Windows.Forms

Partial Friend Class Pipe_Cls

#Region "IPipeStatic Interface"

    ''' <summary>
    ''' Reads the archived output fields in a fixed order, each Get call advancing the shared Pos
    ''' cursor. The read order must match the order in which the string was written, or every later
    ''' field shifts. After the fields are restored, slurry pipes rerun their selected slurry model
    ''' on the restored flow.
    ''' </summary>
    Friend Sub UnarchiveOutput(ByRef ArchiveString As String)

        ' In EXE_Mode a failing read is skipped rather than raised, so the remaining fields are
        ' still attempted from whatever position Pos holds.
        If EXE_Mode Then On Error Resume Next
        Dim dummyint As Integer
        Dim dummysngl As Single
        Dim dummybool As Boolean
        ' Pos is a 1-based cursor that every read below shares and advances, so the calls cannot
        ' be reordered independently.
        Dim Pos As Integer = 1
        Dim ChunkSep As GlobalDeclarations.sepTypeEnum = 0
        Dim ErrNum As Integer
        ' The leading integer goes into a discard variable only so that Pos moves past it.
        Call ModelFileRead_Mod.GetIntegerData(ArchiveString, Pos, ChunkSep, dummyint, ErrNum)
        Call ModelFileRead_Mod.GetDoubleData(ArchiveString, Pos, ChunkSep, OutputFlowPipe, ErrNum)
        Call ModelFileRead_Mod.GetDoubleData(ArchiveString, Pos, ChunkSep, OutputRPipe, ErrNum)
        Call ModelFileRead_Mod.GetDoubleData(ArchiveString, Pos, ChunkSep, mvarPipePressureInlet, ErrNum)
        Call ModelFileRead_Mod.GetDoubleData(ArchiveString, Pos, ChunkSep, mvarPipePressureOutlet, ErrNum)
        Call ModelFileRead_Mod.GetDoubleData(ArchiveString, Pos, ChunkSep, mvarPipeTempInlet, ErrNum)
        Call ModelFileRead_Mod.GetDoubleData(ArchiveString, Pos, ChunkSep, mvarPipeTempOutlet, ErrNum)
        Call ModelFileRead_Mod.GetSingleData(ArchiveString, Pos, ChunkSep, mvarrho, ErrNum)
        Call ModelFileRead_Mod.GetSingleData(ArchiveString, Pos, ChunkSep, mvarmu, ErrNum)
        Call ModelFileRead_Mod.GetSingleData(ArchiveString, Pos, ChunkSep, mvarvpInlet, ErrNum)
        Call ModelFileRead_Mod.GetSingleData(ArchiveString, Pos, ChunkSep, mvarvpOutlet, ErrNum)
        Call ModelFileRead_Mod.GetIntegerData(ArchiveString, Pos, ChunkSep, ModelStatus, ErrNum)
        dummybool = False
        Call ModelFileRead_Mod.GetBooleanData(ArchiveString, Pos, ChunkSep, dummybool, ErrNum)
        ' ErrNum here is what the reads leave after the boolean read. When it is nonzero, the
        ' emptied-pipe flag and time fall back to False and 0 instead of taking values from the
        ' string.
        If ErrNum = 0 Then
            PartialPipeEmptiedFlag = dummybool
            Call ModelFileRead_Mod.GetSingleData(ArchiveString, Pos, ChunkSep, dummysngl, ErrNum)
            PartialPipeEmptiedTime = dummysngl
        Else
            PartialPipeEmptiedFlag = False
            PartialPipeEmptiedTime = 0
        End If

        ' Update additional items
        Select Case SlurryMode()
            Case GlobalDeclarations.slurrymodeEnum.ModeHeterogeneous, GlobalDeclarations.slurrymodeEnum.ModeHomogeneous
                ' The slurry model code comes from the system-wide viscosity data when
                ' VariableProperties is 0, and otherwise from this pipe's own viscosity data. Only
                ' codes 5, 7, 9 and 10 trigger a recalculation; any other code leaves the restored
                ' values as read.
                Select Case If(ComponentData.SystemData.VariableProperties = 0, ComponentData.SystemData.ViscosityData.aes, mvarViscosityData.aes)
                    Case 5
                        Call Solver3.fWilsonAddieClift(PipeIndex, OutputFlowPipe)
                    Case 7
                        Call Solver3.fSRC2LayerModel(PipeIndex, OutputFlowPipe)
                    Case 9
                        Call Solver3.fFourComponentModel(PipeIndex, OutputFlowPipe)
                    Case 10
                        Call Solver3.fWASPMethod(PipeIndex, OutputFlowPipe)
                End Select
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Computes B from the wavespeed converted to ft/s and the total flow area of all parallel
    ''' pipes, using the solver-reduced diameter. For example, a 1 ft diameter gives an area of
    ''' pi/4, about 0.785 sq ft, per pipe, and two parallel pipes double that area, which halves B.
    ''' </summary>
    Private Sub UpdateImpedance()
        If LoadFlag Then Return
        ' B is reset to -1 before any check, so missing units or a non-positive area or wavespeed
        ' leave B at -1 rather than at a stale value.
        B = -1.0#
        If Not UnitsExist(WavespeedUnits) Or Not UnitsExist(mvarIDUnits) Then Return

        Dim WavespeedTemp As Single = Wavespeed * Convert_to_FPS(WavespeedUnits)
        Dim ATemp As Single = 0.785398175 * (IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2) * mvarNumParallelPipes

        If ATemp > 0 And WavespeedTemp > 0 Then
            B = WavespeedTemp / ATemp * 0.0002158399718807119
        End If
    End Sub

    ''' <summary>
    ''' Recomputes wavespeed only when WavespeedSource is 1; any other source skips straight to
    ''' UpdateImpedance. The steps are: refresh the modulus of elasticity from the material list,
    ''' then compute the restraint value, then combine both with fluid density and bulk modulus.
    ''' </summary>
    Friend Sub UpdateWavespeed()

        If LoadFlag Then Return

        Dim D, T As Single
        Dim MD, Er As Single
        Dim MDUnitsString As String
        Dim ConDens, ConBulk As Single
        Dim PM As Integer
        Dim PS As Integer
        Dim SM As Integer

        If WavespeedSource <> 1 Then GoTo jump2

        Call GetPipeMST(Material, Size, MaterialType, PM, PS, SM)

        ' If the material, size or type lookup fails, the modulus refresh is skipped. The
        ' wavespeed is then still computed from the ModulusElasticity the pipe already has.
        If PM <= 0 Or PS <= 0 Or SM <= 0 Then GoTo jump1

        MD = -1
        If Not UnitsExist(ModulusElasticityUnits) Then
            MDUnitsString = ComponentData.ParameterData.PreferredUnits(12)
        End If
        ' The bulk-modulus property is looked up at the system temperature when properties are
        ' system-wide (0), or at this pipe's fluid temperature when they vary per pipe (1). Either
        ' lookup needs a fluid type and temperature units in family 7.
        If ComponentData.SystemData.VariableProperties = 0 Then
            If ComponentData.SystemData.ProjectFluid(1).FluidType > 0 Then
                If UnitsExist(ComponentData.SystemData.TemperatureUnits) And IsUnitsInFamily(7, ComponentData.SystemData.TemperatureUnits) Then
                    MD = ComponentData.PipeMaterialList(PM).GetPhysicalPropertyValue(GlobalDeclarations.pipeMaterialPropertyEnum.pipeMaterialPropertyBulkModulus, ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits)
                    MDUnitsString = ComponentData.PipeMaterialList(PM).PropertyUnits(3)
                End If
            End If
        ElseIf ComponentData.SystemData.VariableProperties = 1 Then
            If FluidType > 0 Then
                If UnitsExist(FluidTemperatureUnits) And IsUnitsInFamily(7, FluidTemperatureUnits) Then
                    MD = ComponentData.PipeMaterialList(PM).GetPhysicalPropertyValue(GlobalDeclarations.pipeMaterialPropertyEnum.pipeMaterialPropertyBulkModulus, FluidTemperature, FluidTemperatureUnits)
                    MDUnitsString = ComponentData.PipeMaterialList(PM).PropertyUnits(3)
                End If
            End If
        End If
        ' When no temperature-based lookup ran, or it gave a non-positive value, the material's
        ' value at 70 deg. F is used instead.
        If MD <= 0.0# Then
            MD = ComponentData.PipeMaterialList(PM).GetPhysicalPropertyValue(GlobalDeclarations.pipeMaterialPropertyEnum.pipeMaterialPropertyBulkModulus, 70.0!, "deg. F")
            MDUnitsString = ComponentData.PipeMaterialList(PM).PropertyUnits(3)
        End If
        ' When both unit strings are known, the material value is converted into the pipe's own
        ' modulus units. When either is missing, the pipe takes the material's units and the raw
        ' value.
        If MDUnitsString <> ModulusElasticityUnits Then
            If UnitsExist(MDUnitsString) And UnitsExist(ModulusElasticityUnits) Then
                ModulusElasticity = ConvertPressure(MD, MDUnitsString, ModulusElasticityUnits, -1)
            Else
                ModulusElasticityUnits = MDUnitsString
                ModulusElasticity = MD
            End If
        Else
            ModulusElasticity = MD
        End If
jump1:
        ' Reached directly when the material lookup fails. Wall thickness, modulus and wavespeed
        ' units must all exist, or the wavespeed is left unchanged and B is not refreshed.
        If Not UnitsExist(WallThicknessUnits) Or Not UnitsExist(ModulusElasticityUnits) Or Not UnitsExist(WavespeedUnits) Then Exit Sub

        ' D holds the wall thickness in feet and T the solver-reduced inside diameter in feet. The
        ' order in which they are passed to CalcC1 and CalcWaveSpeed depends on this.
        D = WallThickness * Convert_To_Feet(WallThicknessUnits)
        T = CSng(IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced))
        Er = ConvertPressure(ModulusElasticity, ModulusElasticityUnits, "psia", -1)

        ' Restraint types 7, 8 and 9 pass the rock or soil rigidity to CalcC1 in psia. Every other
        ' case passes -1 through the reused MD variable.
        If RestraintType = 7 Or RestraintType = 8 Or RestraintType = 9 Then
            If UnitsExist(RockSoilRigidityUnits) Then
                MD = ConvertPressure(RockSoilRigidity, RockSoilRigidityUnits, "psia", -1)
            Else
                MD = -1
            End If
        Else 'not planar strain
            MD = -1
        End If

        ' With RestraintType 0 or below, mvarRestraintValue keeps its previous value and is still
        ' used in the wavespeed below.
        If RestraintType > 0 Then mvarRestraintValue = CalcC1(RestraintType, PoissonRatio, D, T, Er, MD)

        ' If density or bulk modulus units are missing, the matching value stays 0 when it is
        ' passed to CalcWaveSpeed.
        If ComponentData.SystemData.VariableProperties = 0 Then
            If UnitsExist(ComponentData.SystemData.DensityUnits) Then ConDens = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
            If UnitsExist(ComponentData.SystemData.BulkModulusUnits) Then ConBulk = ConvertPressure(ComponentData.SystemData.BulkModulus, ComponentData.SystemData.BulkModulusUnits, "", -1)
        Else
            If UnitsExist(FluidDensityUnits) Then ConDens = FluidDensity * Convert_To_lbm_ft3(FluidDensityUnits)
            If UnitsExist(FluidBulkModulusUnits) Then ConBulk = ConvertPressure(FluidBulkModulus, FluidBulkModulusUnits, "", -1)
        End If

        ' CalcWaveSpeed works in ft/s, and the result is converted into the pipe's wavespeed
        ' units.
        Wavespeed = CalcWaveSpeed(Er, D, T, RestraintValue, ConDens, ConBulk) * Convert_From_FPS(WavespeedUnits)
        ' Restraint type 10 raises the wavespeed by a percentage. For example, 1000 ft/s with 10
        ' percent becomes 1000 * 1.1 = 1100 ft/s.
        If RestraintType = 10 Then Wavespeed = Wavespeed * (1.0! + BuriedPipePercentWavespeedIncreased / 100)

jump2:
        UpdateImpedance()

    End Sub

    ''' <summary>
    ''' Updates running maxima and minima, with the time each was reached, for every section from 0
    ''' through NSections. The extreme arrays must already be sized and primed before the first
    ''' call. Comparisons are strict, so a tie keeps the earlier time.
    ''' </summary>
    Friend Sub UpdateTransientMaxMin(ByVal CurrentTime As Single)
        Dim i As Long
        Dim REynoldsNew As Double
        Dim PStaticSecNew As Double
        Dim RMult As Single '1/A*rho*v*Per = v*D/v = D/(A*mu)

        ' RMult is computed once per call from the input diameter, the solver-reduced area and
        ' mvarmu, then scaled by each section's flow.
        RMult = CSng(mvarIDFeet / (Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * mvarmu))
        For i = 0 To NSections
            If mvarPStagSecNew(i) > mvarPStagSecMax(i) Then
                mvarPStagSecMax(i) = mvarPStagSecNew(i)
                mvarPStagSecMaxTime(i) = CurrentTime
            End If
            If mvarPStagSecNew(i) < mvarPStagSecMin(i) Then
                mvarPStagSecMin(i) = mvarPStagSecNew(i)
                mvarPStagSecMinTime(i) = CurrentTime

            End If
            'Static stuff
            PStaticSecNew = mvarPStagSecNew(i) - AP * FlowSecNew(i) ^ 2
            ' With a cavitation model active, static pressure is clamped at vapour pressure, so
            ' the recorded minimum never goes below vp(1).
            If PStaticSecNew < vp(1) And ComponentData.TransientControl.CavitationModel > 0 Then PStaticSecNew = CDbl(vp(1))
            ' Static pressure extremes use the value derived above, after any clamp to vp(1), not
            ' the raw stagnation value.
            If PStaticSecNew > mvarPStaticSecMax(i) Then
                mvarPStaticSecMax(i) = PStaticSecNew
                mvarPStaticSecMaxTime(i) = CurrentTime

            End If
            If PStaticSecNew < mvarPStaticSecMin(i) Then
                mvarPStaticSecMin(i) = PStaticSecNew
                mvarPStaticSecMinTime(i) = CurrentTime

            End If
            If mvarFlowUpSecNew(i) > mvarFlowUpSecMax(i) Then
                mvarFlowUpSecMax(i) = mvarFlowUpSecNew(i)
                mvarFlowUpSecMaxTime(i) = CurrentTime

            End If
            If mvarFlowUpSecNew(i) < mvarFlowUpSecMin(i) Then
                mvarFlowUpSecMin(i) = mvarFlowUpSecNew(i)
                mvarFlowUpSecMinTime(i) = CurrentTime

            End If
            If mvarFlowDnSecNew(i) > mvarFlowDnSecMax(i) Then
                mvarFlowDnSecMax(i) = mvarFlowDnSecNew(i)
                mvarFlowDnSecMaxTime(i) = CurrentTime

            End If
            If mvarFlowDnSecNew(i) < mvarFlowDnSecMin(i) Then
                mvarFlowDnSecMin(i) = mvarFlowDnSecNew(i)
                mvarFlowDnSecMinTime(i) = CurrentTime

            End If
            ' Only a maximum is tracked for the VV values; no minimum is recorded.
            If mvarVVSecNew(i) > mvarVVSecMax(i) Then
                mvarVVSecMax(i) = mvarVVSecNew(i)
                mvarVVSecMaxTime(i) = CurrentTime
            End If
            ' Taking Abs makes the Reynolds extremes ignore flow direction, so flows of -2 and 2
            ' give the same value.
            REynoldsNew = Abs(mvarFlowUpSecNew(i)) * RMult
            If REynoldsNew > mvarREUpSecMax(i) Then
                mvarREUpSecMax(i) = REynoldsNew
                mvarREUpSecMaxTime(i) = CurrentTime
            End If
            If REynoldsNew < mvarREUpSecMin(i) Then
                mvarREUpSecMin(i) = REynoldsNew
                mvarREUpSecMinTime(i) = CurrentTime
            End If
            REynoldsNew = Abs(mvarFlowDnSecNew(i)) * RMult
            If REynoldsNew > mvarREDnSecMax(i) Then
                mvarREDnSecMax(i) = REynoldsNew
                mvarREDnSecMaxTime(i) = CurrentTime
            End If
            If REynoldsNew < mvarREDnSecMin(i) Then
                mvarREDnSecMin(i) = REynoldsNew
                mvarREDnSecMinTime(i) = CurrentTime
            End If
            If mvarVmVsmSecNew(i) > mvarVmVsmSecMax(i) Then
                mvarVmVsmSecMax(i) = mvarVmVsmSecNew(i)
                mvarVmVsmSecMaxTime(i) = CurrentTime
            End If
            If mvarVmVsmSecNew(i) < mvarVmVsmSecMin(i) Then
                mvarVmVsmSecMin(i) = mvarVmVsmSecNew(i)
                mvarVmVsmSecMinTime(i) = CurrentTime
            End If

            If mvarImSecNew(i) > mvarImSecMax(i) Then
                mvarImSecMax(i) = mvarImSecNew(i)
                mvarImSecMaxTime(i) = CurrentTime
            End If
            If mvarImSecNew(i) < mvarImSecMin(i) Then
                mvarImSecMin(i) = mvarImSecNew(i)
                mvarImSecMinTime(i) = CurrentTime
            End If

            'Special case for high point maximums during automatic valve performance opening
            If BatchMode And BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation And CurrentTime > AutoVaryValvePerformanceStartTime_sec Then
                ' The HPT extremes are single values shared across all sections and all calls, not
                ' per-section arrays. They change only in batch automatic-variation runs after the
                ' valve-variation start time.
                If PStaticSecNew > HPTMaxStatPress Then
                    HPTMaxStatPress = PStaticSecNew
                End If
                If PStaticSecNew < HPTMinStatPress Then
                    HPTMinStatPress = PStaticSecNew
                End If
                ' The at-end pair takes values only from the last section, i = NSections.
                If i = NSections Then
                    If PStaticSecNew > HPTMaxStatPressAtEnd Then
                        HPTMaxStatPressAtEnd = PStaticSecNew
                    End If
                    If PStaticSecNew < HPTMinStatPressAtEnd Then
                        HPTMinStatPressAtEnd = PStaticSecNew
                    End If
                End If
            End If
        Next i
    End Sub

    Friend Sub UpdateTransientMaxMin_XStream(ByVal CurrentTime As Single)
    End Sub
    ''' <summary>
    ''' Sums the additional loss K through mvarAddLossObj at the diameter of the requested kind and
    ''' stores the total in mvarLosses.
    ''' </summary>
    Private Function UpdateAdditionalLossK(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        mvarLosses = mvarAddLossObj.CalcTotalK(False, -1, IDFeet(diaChangeType), GetSpecialOutputFlags(3, False))
    End Function
    ''' <summary>
    ''' For each force set that names this pipe as its from-pipe or its to-pipe, re-measures the
    ''' stored distance from the opposite end as total length minus the old distance. For example,
    ''' 30 ft on a 100 ft pipe becomes 70 ft. Both ends are checked independently, so a set that
    ''' starts and ends on this pipe has both distances converted.
    ''' </summary>
    Private Sub UpdateForceSetPipeDirection(ByVal PipeIndex As Integer)
        Dim i As Integer
        Dim FToUnits As String
        FToUnits = ForceSetManager.ForceSetLengthUnits
        For i = 1 To ForceSetManager.NumberofForceSets
            With ForceSetManager(i)
                If PipeIndexFromTag(.FromPipeTag) = PipeIndex Then
                    'Change pipe distance
                    .FromPipeLength = PipeObj(PipeIndex).LengthTotalFeet - Convert_To_Feet(FToUnits) * .FromPipeLength
                    ' Results within 0.001 ft of zero are snapped to exactly 0, so a distance
                    ' taken at the pipe end does not keep a tiny floating residue.
                    If Abs(.FromPipeLength - 0.0#) < 0.001 Then .FromPipeLength = 0.0!
                    .FromPipeLength = Convert_From_Feet(FToUnits) * .FromPipeLength
                End If
                If PipeIndexFromTag(.ToPipeTag) = PipeIndex Then
                    'Change pipe distance
                    .ToPipeLength = PipeObj(PipeIndex).LengthTotalFeet - Convert_To_Feet(FToUnits) * .ToPipeLength
                    If Abs(.ToPipeLength - 0.0#) < 0.001 Then .ToPipeLength = 0.0!
                    .ToPipeLength = Convert_From_Feet(FToUnits) * .ToPipeLength
                End If
            End With
        Next i
    End Sub
    ''' <summary>
    ''' Refreshes roughness from the pipe material list for either the input or the solver
    ''' description of the pipe. The routine exits when the material or roughness database name is
    ''' empty, or when the material, size or type cannot be found.
    ''' </summary>
    Private Sub UpdateFrictionFactor(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
        Dim PM As Integer
        Dim PS As Integer
        Dim SM As Integer
        Dim RoughDBName As String
        Dim RDBReturned As String
        Dim FIndex As Integer
        If EmptyString(Material) Or (EmptyString(mvarRoughnessDB)) Then Exit Sub

        RoughDBName = CStr(mvarRoughnessDB)
        Dim RoughUnits As String = RoughnessUnits
        Select Case diaChangeType
            Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                Call GetPipeMST(Material, Size, MaterialType, PM, PS, SM)
            Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                ' Empty solver size and type are filled from the input values. The filled values
                ' persist on the pipe, not only for this lookup.
                If EmptyString(SolverSize) Then SolverSize = Size
                If EmptyString(SolverMaterialType) Then SolverMaterialType = MaterialType
                Call GetPipeMST(Material, SolverSize, SolverMaterialType, PM, PS, SM)
        End Select
        If PM = 0 Or PS = 0 Or SM = 0 Then Exit Sub
        With ComponentData.PipeMaterialList(PM).PipeSize(PS).PipeType(SM)
            ' The named friction data set is tried first, then the type's default set. An index of
            ' 0 from both means no data, and the database name becomes "None".
            FIndex = .FrictionDataSetIndex(RoughDBName, -1)
            If FIndex = 0 Then
                RDBReturned = .FrictionDataSetDefault
                FIndex = .FrictionDataSetIndex(RDBReturned, -1)
            Else
                RDBReturned = RoughDBName
            End If
            If FIndex = 0 Then
                Select Case diaChangeType
                    Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced : RoughnessDB = "None"
                    Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced : mvarSolverRoughnessDB = "None" : RoughnessChange()
                End Select
            Else
                Select Case diaChangeType
                    Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                        RoughnessDB = RDBReturned
                        RoughnessType = .FrictionModel(FIndex)
                        If RoughnessType = 0 Then
                            If UnitsExist(RoughUnits) Then
                                ' When the pipe's roughness units exist, the data-set value is
                                ' converted into them; otherwise the pipe adopts the data set's
                                ' units. Roughness types other than 0 and 10 are stored unitless
                                ' as "None".
                                Roughness = .FrictionValue(FIndex) * GetConversionFactor(10, .FrictionValueUnits(FIndex), RoughUnits)
                            Else
                                Roughness = .FrictionValue(FIndex)
                                RoughnessUnits = CStr(.FrictionValueUnits(FIndex))
                            End If
                        ElseIf RoughnessType = 10 Then
                            If UnitsExist(RoughUnits) Then
                                Roughness = .FrictionValue(FIndex) * GetConversionFactor(18, .FrictionValueUnits(FIndex), RoughUnits)
                            Else
                                Roughness = .FrictionValue(FIndex)
                                RoughnessUnits = CStr(.FrictionValueUnits(FIndex))
                            End If
                        Else
                            Roughness = .FrictionValue(FIndex)
                            RoughnessUnits = "None"
                        End If
                    ' The solver side copies the raw value and units without conversion, then
                    ' calls RoughnessChange, as the "None" branch above also does.
                    Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                        mvarSolverRoughnessDB = RDBReturned
                        mvarSolverRoughnessType = .FrictionModel(FIndex)
                        mvarSolverRoughness = .FrictionValue(FIndex)
                        mvarSolverRoughnessUnits = CStr(.FrictionValueUnits(FIndex))
                        RoughnessChange()
                End Select
            End If
        End With

    End Sub
    ''' <summary>
    ''' Stores a new diameter in feet and recomputes the matching area only when the stored value
    ''' actually changes. The reduced kinds make no change here and only call WriteLog.
    ''' </summary>
    Friend Sub IDFeetSet(ByRef vdata As Double, Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
        If EXE_Mode Then On Error Resume Next
        Select Case diaChangeType
            Case diaChangeEnum.diaInput
                If mvarIDFeet = vdata Then Exit Sub
                mvarIDFeet = vdata
                Call CalcPipeArea(diaChangeEnum.diaInput, False)
            Case diaChangeEnum.diaSolver
                If mvarSolverIDFeet = vdata Then Exit Sub
                ' The solver diameter is held as Single, so vdata is narrowed when it is stored.
                mvarSolverIDFeet = CSng(vdata)
                ' For geometry 4 the solver duct width and height are both set to the new
                ' diameter.
                If Geometry = 4 Then
                    mvarSolverDuctWidthFeet = CSng(vdata)
                    mvarSolverDuctHeightFeet = CSng(vdata)
                End If
                Call CalcPipeArea(diaChangeEnum.diaSolver, False)
            Case diaChangeEnum.diaInputReduced, diaChangeEnum.diaSolverReduced
                WriteLog()
        End Select

    End Sub

    Friend Sub SetPipeSizeToOptimum(Optional ByRef ResetFlag As Boolean = False)
    End Sub
    ''' <summary>
    ''' For geometry 4, converts the two non-cylinder dimensions to feet as duct width and height
    ''' and copies each into the solver fields. Area and hydraulic diameter (4A/P) are set only when
    ''' both dimensions have units. For example, 2 ft by 1 ft gives area 2, perimeter 6 and diameter
    ''' 8/6, about 1.333 ft.
    ''' </summary>
    Private Sub DuctSizeChange()
        Dim Perimeter As Single
        Dim DimWidth, DimHeight As Boolean

        If LoadFlag Then Exit Sub

        Select Case Geometry
            Case 4
                DimWidth = False
                DimHeight = False
                If UnitsExist(mvarNonCylinderDimension1Units) Then
                    mvarDuctWidthFeet = mvarNonCylinderDimension1 * Convert_To_Feet(mvarNonCylinderDimension1Units)
                    mvarSolverDuctWidthFeet = CSng(mvarDuctWidthFeet)
                    DimWidth = True
                End If
                If UnitsExist(mvarNonCylinderDimension2Units) Then
                    mvarDuctHeightFeet = mvarNonCylinderDimension2 * Convert_To_Feet(mvarNonCylinderDimension2Units)
                    mvarSolverDuctHeightFeet = CSng(mvarDuctHeightFeet)
                    DimHeight = True
                End If
                If DimWidth And DimHeight Then
                    mvarArea = CSng(mvarDuctWidthFeet * mvarDuctHeightFeet)
                    Perimeter = CSng(2 * mvarDuctWidthFeet + 2 * mvarDuctHeightFeet)
                    ' A zero perimeter leaves mvarIDFeet as it was, but the solver copies below
                    ' are still made from it.
                    If Perimeter > 0 Then mvarIDFeet = 4 * mvarArea / Perimeter
                    mvarSolverIDFeet = CSng(mvarIDFeet)
                    mvarSolverAreaSqFt = mvarArea
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Repeatedly removes vertex 2 until only the two end vertices remain. The loop depends on
    ''' RemoveVertex lowering NumVerticies each time.
    ''' </summary>
    Friend Sub RemoveAllVertices()
        Dim Index As Integer
        While NumVerticies <> 2
            Index = 2
            RemoveVertex(Index)
        End While
    End Sub

    Private Sub UpdateWallThickness(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
        Dim PM As Integer
        Dim PS As Integer
        Dim SM As Integer
        Dim NewWall As Single

        If LoadFlag Then Exit Sub
        Select Case diaChangeType
            Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                Call GetPipeMST(Material, Size, MaterialType, PM, PS, SM)
            Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                Call GetPipeMST(Material, SolverSize, SolverMaterialType, PM, PS, SM)
        End Select
        If PM <= 0 Or PS <= 0 Or SM <= 0 Then
            Exit Sub
        End If
        NewWall = ComponentData.PipeMaterialList(PM).PipeSize(PS).PipeType(SM).WallThicknessFeet
        If Not UnitsExist(WallThicknessUnits) Then WallThicknessUnits = ComponentData.ParameterData.PreferredUnits(10)
        mvarWallThickness = NewWall * Convert_From_Feet(WallThicknessUnits)
    End Sub

    Friend Sub RemoveRedundantVertices()
        Dim Index As Integer
        ' Walks backwards from PointsCount - 1 down to 2, so a removal never shifts vertices still
        ' to be visited and Index + 1 never passes the last point. A middle vertex is removed when
        ' it lies on a straight vertical or horizontal run, as (0,5) does between (0,0) and (0,9).
        For Index = (CType(mGoPipe.RealLink, GoStroke).PointsCount - 1) To 2 Step -1
            If (Xwksp(Index) = Xwksp(Index - 1) And Xwksp(Index) = Xwksp(Index + 1)) Or (Ywksp(Index) = Ywksp(Index - 1) And Ywksp(Index) = Ywksp(Index + 1)) Then RemoveVertex(Index)
        Next Index
    End Sub
    ''' <summary>
    ''' A pipe is orthogonal when every consecutive pair of vertices shares an X or a Y. The first
    ''' pair that fails returns False, and a pipe with fewer than two vertices returns True.
    ''' </summary>
    Friend Function IsPipeOrthogonal() As Boolean
        Dim Vertex As Integer
        IsPipeOrthogonal = True
        For Vertex = 2 To NumVerticies
            If Xwksp(Vertex) = Xwksp(Vertex - 1) Or Ywksp(Vertex) = Ywksp(Vertex - 1) Then
            Else
                IsPipeOrthogonal = False
                Exit Function
            End If
        Next Vertex
    End Function
    ''' <summary>
    ''' Moves an interior L-bend corner to the opposite corner of its rectangle. With neighbours
    ''' (0,0) and (5,5), the corner (5,0) becomes (0,5), and (0,5) becomes (5,0). Any other
    ''' arrangement is left unchanged.
    ''' </summary>
    Friend Sub FlipVertex(ByRef VertIndex As Integer)
        If Xwksp(VertIndex) = Xwksp(VertIndex + 1) And Ywksp(VertIndex) = Ywksp(VertIndex - 1) Then
            Xwksp(VertIndex) = Xwksp(VertIndex - 1)
            Ywksp(VertIndex) = Ywksp(VertIndex + 1)
        ElseIf Xwksp(VertIndex) = Xwksp(VertIndex - 1) And Ywksp(VertIndex) = Ywksp(VertIndex + 1) Then
            Xwksp(VertIndex) = Xwksp(VertIndex + 1)
            Ywksp(VertIndex) = Ywksp(VertIndex - 1)
        End If
    End Sub
    ''' <summary>
    ''' The first vertex is checked against the next one. Every other vertex, interior or last, is
    ''' checked only against the previous one.
    ''' </summary>
    Friend Function IsVertexOrthogonal(ByRef Vertex As Integer) As Boolean
        IsVertexOrthogonal = True
        If Vertex = 1 Then
            If Xwksp(Vertex) = Xwksp(Vertex + 1) Or Ywksp(Vertex) = Ywksp(Vertex + 1) Then
            Else
                IsVertexOrthogonal = False
            End If
        ElseIf Vertex = NumVerticies Then
            If Xwksp(Vertex) = Xwksp(Vertex - 1) Or Ywksp(Vertex) = Ywksp(Vertex - 1) Then
            Else
                IsVertexOrthogonal = False
            End If
        Else
            If Xwksp(Vertex) = Xwksp(Vertex - 1) Or Ywksp(Vertex) = Ywksp(Vertex - 1) Then
            Else
                IsVertexOrthogonal = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Walks the end of each length segment and returns the largest or smallest stagnation
    ''' pressure, starting from the inlet value. Pressure at each point is interpolated linearly
    ''' between the inlet and outlet outputs along the pipe length. It is then raised by GVal times
    ''' the distance the actual segment end lies below the straight line between the begin and end
    ''' elevations. For example, a segment end 10 ft below that line adds 10 * GVal.
    ''' </summary>
    Friend Function PressureStagMaxMin(ByRef maxMinFlag As MaxMinEnum, ByRef BaseOnGagePressure As Boolean) As Single
        'maxMinFlag       1 = max, 0 = min
        Dim PStagOld As Single
        Dim PStagNew As Single
        Dim GVal As Single
        Dim LenTemp As Single
        Dim Section As Integer
        Dim ElevNew As Single
        Dim LengthAlongPipe As Single

        ' GVal comes from the system gravity when no variable-G data exists, and from G otherwise.
        If ComponentData.SystemData.VariableGExists = 0 Then
            GVal = CSng(mvarrho * ComponentData.SystemData.Gravity * 0.0069444438888889)
        Else
            GVal = CSng(mvarrho * G * 0.0002158399718807119)
        End If

        PStagOld = OutputPressureStag(1)
        ' For gauge results, ambient pressure at each point's own elevation is subtracted, so
        ' inlet and segment ends are compared on the same basis.
        If BaseOnGagePressure Then PStagOld = PStagOld - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, mvarBeginElevationFeet, 0)
        PStagNew = PStagOld
        LengthAlongPipe = 0.0#
        For Section = 1 To mvarNumLengthSegments
            LengthAlongPipe = LengthAlongPipe + LengthSegmentLengthFeet(Section)
            ElevNew = Interpolate_Y(LengthAlongPipe, 0, LengthTotalFeet, mvarBeginElevationFeet, LengthSegmentEndElevFeet(mvarNumLengthSegments))
            LenTemp = Interpolate_Y(LengthAlongPipe, 0, LengthTotalFeet, OutputPressureStag(1), OutputPressureStag(2))
            PStagNew = LenTemp + (ElevNew - LengthSegmentEndElevFeet(Section)) * GVal
            If BaseOnGagePressure Then PStagNew = PStagNew - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, LengthSegmentEndElevFeet(Section), 0)
            If maxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag Then
                PStagOld = CSng(Maximum(PStagOld, PStagNew))
            Else
                PStagOld = CSng(Minimum(PStagOld, PStagNew))
            End If
        Next Section
        PressureStagMaxMin = PStagOld
    End Function

    ''' <summary>
    ''' Any nonzero value sets LoadFlag. The routines above that check LoadFlag then return without
    ''' recomputing.
    ''' </summary>
    Friend Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        LoadFlag = (LoadFlagValue <> 0)

    End Sub

#Region "Transient Friction Model Info"
    Public Property PipeTransientFrictionModel() As GlobalDeclarations.transientFrictionModelEnum
        Get
            PipeTransientFrictionModel = mvarPipeTransientFrictionModel
        End Get
        Set(ByVal value As GlobalDeclarations.transientFrictionModelEnum)
            mvarPipeTransientFrictionModel = value
        End Set
    End Property
#End Region

End Class
