' Copies system fluid, viscosity, heat-transfer, correction and environment settings from another
' SystemProperties value, section by section, tests whether a fluid name is among the project
' fluids, and turns solver tolerance and relaxation settings into display text.
' SystemProperties.CopyMeFrom picks which field groups to copy from an AnalysisSetup.Section
' value; ALL_SECTIONS_IN_GROUP runs every block in order, and StartIndex is copied whatever the
' section. SolutionInfo keeps its solver settings as flat fields; GetSolutionControlParameterValue
' reads them and calls GetToleranceTypeString to build text. OutputStyle holds report layout and
' display flags. Option Compare Text makes the = comparison of strings, as in FluidExists, ignore
' case.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System
Imports CodeBase.FileSupport
Imports System.IO.Compression
Partial Module ComponentData

    Partial Structure SystemProperties

        '@@ Variable Ambient Pressure Data (D644)
        '@@ Variable Properties used for FluidOnly and FluidAndSolids (SSL) - Temperatures at which viscosity/density values have been obtained

        'Viscosity Models

        '@@ We can probably combine the three variables below into Fluid.

        ' Variable GAccel

        '@@ Makes sense to try to merge this structure with PropertiesStructureExtended
        '@@ (Currently they are the same with minor differences).

#Region " External Procedures from ComponentData (Data and Database)"

        ' The code below this point in this module was originally in the module ComponentData.
        '   The intent was that all will be moved to the FluidData (Data and Database) module, probably at the second stage 
        '   (first stage was extracting all gui code to the second project).
        
        ''' <summary>
        ''' If user requests copying only Fluid part of the data used for SSL_Carrier Fluid analysis.
        ''' At times we also want to copy project config However, data set is project/system specific
        ''' it cannot copy component Section (and even the analysis setup section requests approval)
        ''' So this routine and its possible extensions call only for a subsection of the analysis setup data - note that we always need to copy all solution control and system data because in many ways this is the same project   
        ''' </summary>
        ''' <param name="OtherSystemData"></param>
        ''' <param name="Section"></param>
        ''' <param name="IncludeProjectFluids"></param>
        ''' <remarks></remarks>
        Friend Sub CopyMeFrom(ByRef OtherSystemData As SystemProperties, _
                              Optional ByVal Section As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, _
                              Optional ByVal IncludeProjectFluids As Boolean = True)


            ' One loop counter serves all three project-fluid copy loops below.
            Dim I As Integer
            ' Fluid block: runs for a whole-group copy or for either fluid section. Or evaluates
            ' every comparison, which is harmless here because each is a plain enum test.
            If (Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Or _
                Section = AnalysisSetup.Section.Fluid Or _
                Section = AnalysisSetup.Section.SSL_CarrierFluid) Then

                Density = OtherSystemData.Density
                DensityUnits = OtherSystemData.DensityUnits
                Viscosity = OtherSystemData.Viscosity
                ViscosityUnits = OtherSystemData.ViscosityUnits
                BulkModulus = OtherSystemData.BulkModulus
                BulkModulusUnits = OtherSystemData.BulkModulusUnits
                Temperature = OtherSystemData.Temperature
                TemperatureUnits = OtherSystemData.TemperatureUnits
                Pressure = OtherSystemData.Pressure
                PressureUnits = OtherSystemData.PressureUnits
                VaporPressure = OtherSystemData.VaporPressure
                VaporPressureUnits = OtherSystemData.VaporPressureUnits

                ' Slurry type and method are copied here and again by the SSL_SlurryModel block,
                ' so a whole-group copy assigns them twice with the same values.
                SlurryType = OtherSystemData.SlurryType
                SlurryCalcMethod = OtherSystemData.SlurryCalcMethod

                FractionUnitsType = OtherSystemData.FractionUnitsType
                InterpolationAccuracy = OtherSystemData.InterpolationAccuracy
                DatabaseSource = OtherSystemData.DatabaseSource
                ' IncludeProjectFluids only gates this loop. With ALL_SECTIONS_IN_GROUP the
                ' slurry-definition and solids-definition blocks still rebuild ProjectFluid, so
                ' passing False does not keep the current fluids in a whole-group copy.
                If IncludeProjectFluids = True Then
                    NumberOfProjectFluids = OtherSystemData.NumberOfProjectFluids
                    ' ReDim drops the old array and makes indexes 0 to NumberOfProjectFluids; the
                    ' loop fills 1 to N and leaves slot 0 as Nothing. With N = 0 the array has one
                    ' empty slot and the loop does not run.
                    ReDim ProjectFluid(NumberOfProjectFluids)
                    For I = 1 To NumberOfProjectFluids
                        ProjectFluid(I) = New Fluid
                        ' Each slot gets a new Fluid filled from the source element, so the two
                        ' structures do not point at the same Fluid objects.
                        ProjectFluid(I).CopyMeFromFluidData(OtherSystemData.ProjectFluid(I), False, False, True)
                    Next I
                End If
                StateModel = OtherSystemData.StateModel
                EnthalpyModel = OtherSystemData.EnthalpyModel
                GammaAccuracy = OtherSystemData.GammaAccuracy
                SonicSpeedAccuracy = OtherSystemData.SonicSpeedAccuracy
                GammaSource = OtherSystemData.GammaSource
                GammaUser = OtherSystemData.GammaUser
                CompressibilityFactorUser = OtherSystemData.CompressibilityFactorUser
                AccelerationSource = OtherSystemData.AccelerationSource
                ChempakPhase = OtherSystemData.ChempakPhase
            End If
            ' Viscosity block: runs for a whole-group copy or for ViscosityModel only. A fresh
            ' ViscosityModel is built and filled through its own CopyMeFrom instead of taking the
            ' source's value, and then the Bingham, power-law and Herschel-Bulkley solver settings
            ' are copied.
            If (Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Or Section = AnalysisSetup.Section.ViscosityModel) Then
               'copies all slurry and viscosity data
                ViscosityData = New ViscosityModel
                ViscosityData.CopyMeFrom(OtherSystemData.ViscosityData)
                SyBinghamSolver = OtherSystemData.SyBinghamSolver
                RcBinghamSolver = OtherSystemData.RcBinghamSolver
                KPowerLawSolver = OtherSystemData.KPowerLawSolver
                nPowerLawSolver = OtherSystemData.nPowerLawSolver
                KHerschelBulkleySolver = OtherSystemData.KHerschelBulkleySolver
                nHerschelBulkleySolver = OtherSystemData.nHerschelBulkleySolver
                SyHerschelBulkleySolver = OtherSystemData.SyHerschelBulkleySolver

            End If
            ' Heat-transfer block: copies only the variable-property, constant-density and
            ' heat-transfer-available settings.
            If (Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Or Section = AnalysisSetup.Section.HeatTransfer) Then
                VariableProperties = OtherSystemData.VariableProperties
                ConstantDensity = OtherSystemData.ConstantDensity
                HeatXferAvailable = OtherSystemData.HeatXferAvailable

            End If

            ' Laminar non-Newtonian corrections block: copies the correction switch, its method,
            ' the junction usage, the turbulent ATKF settings and the applied flag.
            If (Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Or Section = AnalysisSetup.Section.LaminarNonNewtonianCorrections) Then
                KCorrectForNonnewtonian = OtherSystemData.KCorrectForNonnewtonian
                KCorrectForNonnewtonianMethod = OtherSystemData.KCorrectForNonnewtonianMethod
                KCorrectForNonnewtonianJctsUsed = OtherSystemData.KCorrectForNonnewtonianJctsUsed
                UseATKFInTurbulent = OtherSystemData.UseATKFInTurbulent
                ATKFMethod = OtherSystemData.ATKFMethod

                AltLossFactorMethod_DEAD = OtherSystemData.AltLossFactorMethod_DEAD

                KCorrectForNonnewtonianApplied = OtherSystemData.KCorrectForNonnewtonianApplied

            End If
            ' Environmental block: ambient pressure with its table, sub-zero density, gravity
            ' data, Reynolds transition limits and STP conditions.
            If (Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP Or Section = AnalysisSetup.Section.EnvironmentalProperties) Then
                AmbientPressureVariation = OtherSystemData.AmbientPressureVariation
                ' The target table is always replaced by a new RawDataSet. If the source table is
                ' Nothing, the target ends up with an empty table rather than Nothing.
                AmbientPressureTable = New RawDataSet
                If (OtherSystemData.AmbientPressureTable IsNot Nothing) Then
                    AmbientPressureTable.CopyMeFrom(OtherSystemData.AmbientPressureTable)
                End If
                AmbientPressSubZeroDensity = OtherSystemData.AmbientPressSubZeroDensity
                AmbientPressSubZeroDensityUnits = OtherSystemData.AmbientPressSubZeroDensityUnits
                AmbientPressSubZeroDenity_Lbm_p_ft3 = OtherSystemData.AmbientPressSubZeroDenity_Lbm_p_ft3
                AmbientPressure = OtherSystemData.AmbientPressure
                AmbientPressureUnits = OtherSystemData.AmbientPressureUnits
                PAmbientPSIA = OtherSystemData.PAmbientPSIA
                VariableGExists = OtherSystemData.VariableGExists
                ' VariableGExists was copied just above, so the table contents come over only when
                ' the source has a table and its flag is nonzero. Otherwise the target keeps an
                ' empty new table.
                VariableGTable = New RawDataSet
                If (OtherSystemData.VariableGTable IsNot Nothing AndAlso VariableGExists <> 0) Then
                    VariableGTable.CopyMeFrom(OtherSystemData.VariableGTable)
                End If
                Gravity = OtherSystemData.Gravity
                ReTransLam = OtherSystemData.ReTransLam
                ReTransTurb = OtherSystemData.ReTransTurb
                STPTemperature = OtherSystemData.STPTemperature
                STPTemperatureUnits = OtherSystemData.STPTemperatureUnits
                STPPressure = OtherSystemData.STPPressure
                STPPressureUnits = OtherSystemData.STPPressureUnits
            End If
            ' Slurry-definition block: sets DatabaseSource and rebuilds ProjectFluid the same way
            ' as the fluid block, without checking IncludeProjectFluids. In a whole-group copy
            ' this is the second of up to three rebuilds, and the last one is the one that
            ' remains.
            If (Section = AnalysisSetup.Section.SSL_SlurryDefinition Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then  'SSL: Slurry Definition
                DatabaseSource = OtherSystemData.DatabaseSource
                NumberOfProjectFluids = OtherSystemData.NumberOfProjectFluids
                ReDim ProjectFluid(NumberOfProjectFluids)
                For I = 1 To NumberOfProjectFluids
                    ProjectFluid(I) = New Fluid
                    ProjectFluid(I).CopyMeFromFluidData(OtherSystemData.ProjectFluid(I), False, False, True)
                Next I

            End If
            ' Slurry-model block: copies only the slurry type and calculation method.
            If (Section = AnalysisSetup.Section.SSL_SlurryModel Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then
                SlurryType = OtherSystemData.SlurryType
                SlurryCalcMethod = OtherSystemData.SlurryCalcMethod
            End If
            ' Solids-definition block: the same rebuild as the slurry-definition block, so
            ' SSL_SolidsDefinition alone also replaces every project fluid.
            If (Section = AnalysisSetup.Section.SSL_SolidsDefinition Or Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then
                DatabaseSource = OtherSystemData.DatabaseSource
                NumberOfProjectFluids = OtherSystemData.NumberOfProjectFluids
                ReDim ProjectFluid(NumberOfProjectFluids)
                For I = 1 To NumberOfProjectFluids
                    ProjectFluid(I) = New Fluid
                    ProjectFluid(I).CopyMeFromFluidData(OtherSystemData.ProjectFluid(I), False, False, True)
                Next I

            End If

            ' StartIndex sits outside every section test, so it is copied for any Section value,
            ' including ones that match no block.
            StartIndex = OtherSystemData.StartIndex
        End Sub

        ''' <summary>
        ''' Reads the module-level SystemData, not the instance it is called on. It returns True on
        ''' the first project fluid that matches, from index 1 to NumberOfProjectFluids, and False
        ''' when no fluid matches or the count is zero.
        ''' </summary>
        Friend Function FluidExists(ByVal FluidName As String) As Boolean
            For I As Integer = 1 To SystemData.NumberOfProjectFluids
                If SystemData.ProjectFluid(I).FluidName = FluidName Then Return True
                ' A name holding "mixture" (Contains is case-sensitive) also matches a stored
                ' fluid named without the " (mixture)" suffix, but only when that fluid has
                ' CPMixtureNumber > 0. Example: "Water (mixture)" matches a stored "water" whose
                ' CPMixtureNumber is 2, because = ignores case under Option Compare Text.
                If FluidName.Contains("mixture") And (SystemData.ProjectFluid(I).FluidName = FluidName.Replace(" (mixture)", "") AndAlso SystemData.ProjectFluid(I).CPMixtureNumber > 0) Then Return True
            Next I
            Return False
        End Function

#End Region

        ''' <summary>
        ''' Identifiers for the system-property parameter groups, numbered 1 to 13 with no zero
        ''' member.
        ''' </summary>
        Friend Enum SystemPropertyParameterID As Integer
            SysPropIDFluidName = 1
            SysPropIDFluidDB = 2
            SysPropIDEquationOfState = 3
            SysPropIDEnthalpyModel = 4
            SysPropIDFluidProps = 5
            SysPropIDFluidAccuracy = 6
            SysPropIDViscosityModel = 7
            SysPropIDEnvironmentalProps = 8
            sysPropIDReynoldThresholds = 9
            sysPropIDCorrectionType = 10
            sysPropIDCorrectionApplications = 11
            sysPropIDSolidDefinition = 12
            sysPropIDSlurryDefinition = 13
        End Enum

    End Structure

    ''' <summary>
    ''' Holds the solver settings: tolerances per quantity, relaxation, temperature and pressure
    ''' limits, balance switches and iteration limits. CopyMeFrom copies these settings, and the
    ''' other methods turn some of them into text.
    ''' </summary>
    Structure SolutionInfo
        'Tolerance kind of FlowType, PressureType and the other tolerance types
        Enum variableEnum
            ''' <summary>
            ''' Four values, 0 to 3. GetToleranceTypeString tests the plain integers 0 to 3 and does
            ''' not refer to this enum.
            ''' </summary>
            Fixed = 0
            Relative = 1
            FixedAND = 2
            Imported = 3
        End Enum
        ''' <summary>
        ''' For PressureType, the value picks which of AbsPressure and RelPressure appear in the
        ''' tolerance text. FlowType does the same for AbsFlow and RelFlow.
        ''' </summary>
        Public PressureType As Integer
        Public AbsPressureType As Integer
        Public AbsPressure As Single
        Public PressureUnits As String
        Public RelPressure As Single
        Public UseExhaustivePressureTolerance As Boolean
        Public TemperatureEnthalpyType As Integer
        Public AbsTemperatureEnthalpy As Single
        Public TemperatureEnthalpyUnits As String
        Public RelTemperatureEnthalpy As Single
        Public FlowType As Integer
        Public AbsFlowType As Integer
        Public AbsFlow As Single
        Public FlowUnits As String
        Public RelFlow As Single
        Public ConcentrationType As Integer
        Public AbsConcentration As Single
        Public ConcentrationUnits As String
        Public RelConcentration As Single
        Public RelaxationType As Integer '0 means automatic relaxation, 1 is fixed
        Public FlowRelaxation As Single
        Public PressureRelaxation As Single
        Public ResistanceRelaxation As Single
        Public MaxTemperatureLimit As Single
        Public MinTemperatureLimit As Single
        Public MaxMinTemperatureLimitUnits As String
        Public MaxPressureLimit As Single
        Public MinPressureLimit As Single
        Public MaxMinPressureLimitUnits As String
        Public FlowBalance As Boolean 'INT
        Public EnergyBalance As Boolean  'INT
        Public ConcentrationBalance As Boolean
        Public MaxIterations As Integer
        Public KeepHistory As Integer   'Do we need to keep history?
        Public MatrixMethod As Integer
        Public GSRelax As Single
        Public MaxIterBetweenFlowChangeLowering As Integer
        Public UseAutoRelaxWhenFixed As Integer

        Public VsmMultiplier As Single


        Public NumPipeThermSections As Integer
        Public NumHEXThermSections As Integer   'TIGHEX
        Public CheckRelaxResistance As Boolean
        Public ResistanceTol As Single
        Public DisableEnthalpyMatchLogic As Boolean
        Public UseImprovedStagStaticMethod As Boolean
        Public PressureMinAllowed As Single
        ''' <summary>
        ''' Copies every field declared in this structure, one assignment each; there are no arrays
        ''' or object fields to rebuild, so the order of the assignments does not matter.
        ''' </summary>
        Friend Sub CopyMeFrom(ByRef OtherSystemData As SolutionInfo)
            PressureType = OtherSystemData.PressureType
            AbsPressureType = OtherSystemData.AbsPressureType
            AbsPressure = OtherSystemData.AbsPressure
            PressureUnits = OtherSystemData.PressureUnits
            RelPressure = OtherSystemData.RelPressure
            UseExhaustivePressureTolerance = OtherSystemData.UseExhaustivePressureTolerance
            TemperatureEnthalpyType = OtherSystemData.TemperatureEnthalpyType
            AbsTemperatureEnthalpy = OtherSystemData.AbsTemperatureEnthalpy
            TemperatureEnthalpyUnits = OtherSystemData.TemperatureEnthalpyUnits
            RelTemperatureEnthalpy = OtherSystemData.RelTemperatureEnthalpy
            FlowType = OtherSystemData.FlowType
            AbsFlowType = OtherSystemData.AbsFlowType
            AbsFlow = OtherSystemData.AbsFlow
            FlowUnits = OtherSystemData.FlowUnits
            RelFlow = OtherSystemData.RelFlow
            ConcentrationType = OtherSystemData.ConcentrationType
            AbsConcentration = OtherSystemData.AbsConcentration
            ConcentrationUnits = OtherSystemData.ConcentrationUnits
            RelConcentration = OtherSystemData.RelConcentration
            RelaxationType = OtherSystemData.RelaxationType
            FlowRelaxation = OtherSystemData.FlowRelaxation
            PressureRelaxation = OtherSystemData.PressureRelaxation
            ResistanceRelaxation = OtherSystemData.ResistanceRelaxation

            MaxTemperatureLimit = OtherSystemData.MaxTemperatureLimit
            MinTemperatureLimit = OtherSystemData.MinTemperatureLimit
            MaxMinTemperatureLimitUnits = OtherSystemData.MaxMinTemperatureLimitUnits

            MaxPressureLimit = OtherSystemData.MaxPressureLimit
            MinPressureLimit = OtherSystemData.MinPressureLimit
            MaxMinPressureLimitUnits = OtherSystemData.MaxMinPressureLimitUnits
            FlowBalance = OtherSystemData.FlowBalance
            EnergyBalance = OtherSystemData.EnergyBalance
            ConcentrationBalance = OtherSystemData.ConcentrationBalance
            MaxIterations = OtherSystemData.MaxIterations
            KeepHistory = OtherSystemData.KeepHistory
            MatrixMethod = OtherSystemData.MatrixMethod
            GSRelax = OtherSystemData.GSRelax
            MaxIterBetweenFlowChangeLowering = OtherSystemData.MaxIterBetweenFlowChangeLowering
            UseAutoRelaxWhenFixed = OtherSystemData.UseAutoRelaxWhenFixed
            VsmMultiplier = OtherSystemData.VsmMultiplier

            NumPipeThermSections = OtherSystemData.NumPipeThermSections
            NumHEXThermSections = OtherSystemData.NumHEXThermSections
            CheckRelaxResistance = OtherSystemData.CheckRelaxResistance
            ResistanceTol = OtherSystemData.ResistanceTol
            DisableEnthalpyMatchLogic = OtherSystemData.DisableEnthalpyMatchLogic
            UseImprovedStagStaticMethod = OtherSystemData.UseImprovedStagStaticMethod

            PressureMinAllowed = OtherSystemData.PressureMinAllowed

        End Sub

        ''' <summary>
        ''' Only the Tolerance and General IDs get an entry, keyed by their enum integers 2 and 3.
        ''' SolutionMethod and SpecialControls get none. The function's own name holds the result.
        ''' </summary>
        Friend Function GetSolutionControlParamDictionary() As Dictionary(Of Integer, String)
            GetSolutionControlParamDictionary = New Dictionary(Of Integer, String)
            ' In EXE mode a failing statement, such as Add with a key already present, is skipped
            ' and the next line runs. Outside EXE mode the same failure throws to the caller.
            If GlobalDeclarations.EXE_Mode Then
                On Error Resume Next
            End If
            With GetSolutionControlParamDictionary
                .Add(SolutionControlParameterID.SysPropIDTolerance, "Tolerance")
                .Add(SolutionControlParameterID.SysPropIDGeneral, "General")
            End With
        End Function

        ''' <summary>
        ''' Always returns a new, empty dictionary.
        ''' </summary>
        Friend Function GetMiscParamDictionary() As Dictionary(Of Integer, String)
            Dim MiscDictionary As New Dictionary(Of Integer, String)
            Return MiscDictionary
        End Function

        ''' <summary>
        ''' Returns a display string for the Tolerance and General IDs, an empty string for
        ''' SpecialControls, and Nothing for SolutionMethod or any other value. The AnalysisSetup
        ''' argument does not change the result.
        ''' </summary>
        Friend Function GetSolutionControlParameterValue(ByVal SysPropID As SolutionControlParameterID, Optional ByVal AnalysisSetup As Boolean = False) As Object
            Dim ParameterValue As Object = Nothing
            Select Case SysPropID
                ' This case has no body, so ParameterValue stays Nothing.
                Case SolutionControlParameterID.SysPropIDSolutionMethod

                Case SolutionControlParameterID.SysPropIDTolerance
                    Dim ToleranceText As String = ""
                    ToleranceText &= "Pressure Tolerance = "
                    ' Example: PressureType = 2, AbsPressure = 0.5, PressureUnits = "psi" and
                    ' RelPressure = 0.001 give "Pressure Tolerance = Either Absolute or Relative
                    ' (Abs. = 0.5 psi, Rel. = 0.001)" and a line break. The flow line is built the
                    ' same way.
                    ToleranceText &= GetToleranceTypeString(PressureType, AbsPressure, PressureUnits, RelPressure)
                    ToleranceText &= vbCrLf
                    ToleranceText &= "Flow Rate Tolerance = "
                    ToleranceText &= GetToleranceTypeString(FlowType, AbsFlow, FlowUnits, RelFlow)
                    ToleranceText &= vbCrLf
                    ParameterValue = ToleranceText
                Case SolutionControlParameterID.SysPropIDGeneral
                    Dim GeneralText As String = ""
                    GeneralText &= "Relaxation = "
                    ' RelaxationType 0 prints only "Automatic". Any other value prints the fixed
                    ' flow and pressure relaxation factors. ResistanceRelaxation is not shown in
                    ' either case.
                    If RelaxationType = 0 Then
                        GeneralText &= "Automatic"
                    Else
                        GeneralText = GeneralText & "Fixed - (Flow Rate = " & CStr(FlowRelaxation)
                        GeneralText = GeneralText & ", Pressure = " & CStr(PressureRelaxation)
                        ' Only -1, the integer form of True, prints "Yes"; 1 or any other value
                        ' prints "No". CStr follows the current culture, so the decimal separator
                        ' of the factors can differ between machines.
                        GeneralText = GeneralText & ", Auto. Relaxation Reduction = " & If(UseAutoRelaxWhenFixed = -1, "Yes)", "No)")
                    End If
                    ' The matrix method text comes from GaussElim_Mod, and the span shows
                    ' MaxIterBetweenFlowChangeLowering beside the iteration limit.
                    GeneralText = GeneralText & vbCrLf & "Matrix Method = " & GaussElim_Mod.GetMatrixMethodText(MatrixMethod)
                    GeneralText = GeneralText & vbCrLf & "Iteration Limit - Max = " & CStr(MaxIterations) & ", Span = " & CStr(MaxIterBetweenFlowChangeLowering)
                    ' Here only KeepHistory = 1 counts as "Yes", unlike the -1 test used for
                    ' UseAutoRelaxWhenFixed above.
                    GeneralText = GeneralText & vbCrLf & "Track Iteration History = " & If(KeepHistory = 1, "Yes", "No")
                    ParameterValue = GeneralText
                ' SpecialControls returns an empty string, not Nothing, so callers get "" for this
                ' ID.
                Case SolutionControlParameterID.SysPropIDSpecialControls
                    Dim SpecialText As String = ""
                    ParameterValue = SpecialText
            End Select
            Return ParameterValue
        End Function

        ''' <summary>
        ''' Builds a label followed by an absolute part and a relative part. Type 0 gives "Absolute
        ''' (Abs. = 0.5 psi, Rel. = N/A)" and type 1 gives "Relative (Abs. = N/A, Rel. = 0.001)".
        ''' Types 2 and 3 show both values.
        ''' </summary>
        Private Function GetToleranceTypeString(ByVal ToleranceType As Integer, ByVal AbsValue As Single, ByVal AbsUnits As String, ByVal RelValue As Single) As String
            Dim ToleranceText As String = ""
            Select Case ToleranceType
                Case 0
                    ToleranceText &= "Absolute "
                Case 1
                    ToleranceText &= "Relative "
                Case 2
                    ToleranceText &= "Either Absolute or Relative "
                Case 3
                    ToleranceText &= "Both Absolute and Relative "
            End Select
            ' Every type except 1 prints the absolute value and its units. A value outside 0 to 3
            ' gets no label but still prints both numbers, for example "(Abs. = 0.5 psi, Rel. =
            ' 0.001)".
            If Not (ToleranceType = 1) Then
                ToleranceText = ToleranceText & "(Abs. = " & CStr(AbsValue) & " " & AbsUnits
            Else
                ToleranceText &= "(Abs. = N/A"
            End If
            ' Every type except 0 prints the relative value. Both branches close the parenthesis
            ' that the absolute part opened.
            If ToleranceType <> 0 Then
                ToleranceText = ToleranceText & ", Rel. = " & CStr(RelValue) & ")"
            Else
                ToleranceText &= ", Rel. = N/A)"
            End If
            Return ToleranceText
        End Function

        ''' <summary>
        ''' IDs for the solution-control text groups, numbered 1 to 4.
        ''' GetSolutionControlParameterValue selects its text by these values.
        ''' </summary>
        Friend Enum SolutionControlParameterID As Integer
            SysPropIDSolutionMethod = 1
            SysPropIDTolerance = 2
            SysPropIDGeneral = 3
            SysPropIDSpecialControls = 4
        End Enum

    End Structure

    Partial Structure OutputStyle

        ''' <summary>
        ''' Each DisplayOrder array is declared next to a count field of the same report family:
        ''' pipe, junction, transient, the component summaries, optimization, cost, heat transfer,
        ''' slurry and force. This structure neither sizes nor fills any of these arrays.
        ''' </summary>
        Public NumPipeParamsUsed As Integer
        Public DisplayOrderPipe() As OutputDisplayStruct
        Public NumJctParamsUsed As Integer
        Public DisplayOrderJct() As OutputDisplayStruct

        Public NumPipeTransParamsUsed As Integer
        Public DisplayOrderPipeTrans() As OutputDisplayStruct
        Public NumJctTransParamsUsed As Integer
        Public DisplayOrderJctTrans() As OutputDisplayStruct

        Public NumPumpSumParamsUsed As Integer
        Public DisplayOrderPumpSum() As OutputDisplayStruct
        Public NumValveSumParamsUsed As Integer
        Public DisplayOrderValveSum() As OutputDisplayStruct
        Public NumHexSumParamsUsed As Integer
        Public DisplayOrderHexSum() As OutputDisplayStruct
        Public NumTankSumParamsUsed As Integer
        Public DisplayOrderTankSum() As OutputDisplayStruct

        Public NumPumpTransSumParamsUsed As Integer
        Public DisplayOrderPumpTrans() As OutputDisplayStruct
        Public NumValveTransSumParamsUsed As Integer
        Public DisplayOrderValveTrans() As OutputDisplayStruct
        Public NumHexTransSumParamsUsed As Integer
        Public DisplayOrderHexTrans() As OutputDisplayStruct
        Public NumTankTransSumParamsUsed As Integer
        Public DisplayOrderTankTrans() As OutputDisplayStruct

        Public NumPipeOptParamsUsed As Integer
        Public DisplayOrderPipeOpt() As OutputDisplayStruct


        Public NumCostReportParamsUsed As Integer
        Public DisplayOrderCostReport() As OutputDisplayStruct

        Public NumPipeHTParamsUsed As Integer
        Public DisplayOrderPipeHT() As OutputDisplayStruct


        Public NumPipeInternalParamsUsed As Integer   'INT
        Public DisplayOrderPipeInternal() As OutputDisplayStruct   'INT

        Public NumSlurryParamsUsed As Integer
        Public DisplayOrderSlurry() As OutputDisplayStruct

        Public NumSlurryTransParamsUsed As Integer
        Public DisplayOrderSlurryTrans() As OutputDisplayStruct

        Public NumForceSumParamsUsed As Integer
        Public DisplayOrderForceSum() As OutputDisplayStruct

        ''' <summary>
        ''' Most on/off options below are Integer fields. The Boolean fields are used for the design
        ''' alert, grid and force settings.
        ''' </summary>
        Public Digits As Integer         'keep number of digits only 
        Public OutputToPrinter As Integer
        Public OutputToFile As Integer
        Public Title As String
        Public OutputReference As String
        Public AutoTransfer As Integer
        Public XferValveState As Integer
        Public SaveModel As Integer
        Public DecAlign As Integer '1 is decimal align
        Public Limit As Integer
        Public Exponential As Integer
        Public WrapHeaders As Integer
        Public ShowOptOnly As Integer
        Public HighlightOpt As Integer
        Public DontShowZeroCost As Integer
        Public GroupPipeCosts As Integer
        Public ShowSubTotalsOnly As Integer
        Public UnitStyle As Integer
        Public SubtotalNumDecimal As Integer
        Public ItemsNumDecimal As Integer
        Public TimeFormat As String
        Public TimeFormatIndex As Integer
        Public BalanceDetail As Integer
        Public DetailedOptControls As Integer
        Public IsThereOutput As Integer 'keeps track if we have any files to save, enable
        Public JustLoaded As Integer  ' used with above v, labels invalid

        Public NeedToCheckChildOutput As Boolean
        Public ShowControlValves As Integer
        Public ShowReliefValves As Integer
        Public ShowCheckValves As Integer
        Public ShowRegularValves As Integer
        Public ShowThreeWayValves As Integer


        Public DesignAlertReverseColors As Boolean
        ''' <summary>
        ''' Design-alert and grid colors are held as System.Drawing.Color values, alongside the
        ''' reverse-colors and black-and-white switches.
        ''' </summary>
        Public DesignAlertBackColor As System.Drawing.Color
        Public DesignAlertForeColor As System.Drawing.Color
        Public MultiScenDisplay As Integer
        Public HeaderColor As System.Drawing.Color
        Public FixedColColor As System.Drawing.Color
        Public ShowGridsBW As Boolean
        Public ShowResultsDiagCol As Integer

        Public NFPAGroupName As String
        Public MaxMinTransientType As Integer
        Public MaxMesagesPerJct As Integer

        Public ForceIncFriction As Boolean     'INT
        Public ForceIncMomemtum As Boolean      'INT

        Public ShowJctConnectors As Boolean
        ''' <summary>
        ''' Initialize has an empty body, so calling it leaves every field unchanged.
        ''' </summary>
        Friend Sub Initialize()

        End Sub
    End Structure

End Module
