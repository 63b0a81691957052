' Fills the program's settings records with their starting values: system and fluid data, the
' non-Newtonian loss-correction flags, sectioning, solver tolerances and limits, output column
' lists, parameter preferences and unit preferences. LoadSysDataDefaults calls
' LoadSystemDataATKFPrefDefaults, which calls GetNonNewtonianJctApplyDefault, so resetting system
' data also resets the correction bits and the junction mask. Several loaders read the global
' ParameterData. The solver loader copies its pressure and flow types, and the output loader uses
' its unit system, SI flag and preferred units. Running LoadParamPrefDefaults and
' LoadUnitPrefDefaults first therefore makes those loaders pick up defaulted values rather than
' whatever is current. Output defaults come from the shared parameter tables, where each entry's
' AppDefault fixes its place in the default column order.
Option Strict Off
Option Explicit On

Partial Module ComponentData
#Region "Global Declarations"

#End Region

#Region "Loading Defaults - System Data"

    ''' <summary>
    ''' Resets a SystemProperties record to one user-specified fluid, "None" for every property
    ''' unit, constant 1 atm ambient pressure, gravity 1 and a new viscosity model and tables. The
    ''' last step hands off to the ATKF loader for the correction settings. The record is passed
    ''' ByRef, so the caller's record is overwritten in place.
    ''' </summary>
    Friend Sub LoadSysDataDefaults(ByRef LocalUDT As SystemProperties) 'was MemSysData
        LocalUDT.NumberOfProjectFluids = 1
        ' ReDim to 1 gives slots 0 and 1; the fluid is stored in slot 1 and NumberOfProjectFluids
        ' is 1, so the fluid list is read from index 1.
        ReDim LocalUDT.ProjectFluid(1)
        LocalUDT.ProjectFluid(1) = New Fluid
        LocalUDT.ProjectFluid(1).FluidType = 0
        LocalUDT.ProjectFluid(1).FluidName = "User Specified"

        LocalUDT.TemperatureUnits = "None"
        LocalUDT.PressureUnits = "None"
        LocalUDT.DensityUnits = "None"
        LocalUDT.ViscosityUnits = "None"
        LocalUDT.BulkModulusUnits = "None"
        LocalUDT.VaporPressureUnits = "None"
        LocalUDT.FractionUnitsType = 1
        LocalUDT.InterpolationAccuracy = 2
        LocalUDT.AmbientPressure = 1
        LocalUDT.AmbientPressureUnits = "atm"
        LocalUDT.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure
        LocalUDT.AmbientPressSubZeroDensityUnits = "None"
        LocalUDT.AmbientPressureTable = New RawDataSet
        ' The cached psia value is derived from the pressure and units set just above, so it must
        ' follow them. If the default ambient pressure or its units change, this line keeps the
        ' cached value consistent without further edits.
        LocalUDT.PAmbientPSIA = ConvertPressure(LocalUDT.AmbientPressure, LocalUDT.AmbientPressureUnits, "psia", -1)
        LocalUDT.AmbientPressSubZeroDenity_Lbm_p_ft3 = 0.0#
        LocalUDT.Gravity = 1
        LocalUDT.VariableGExists = 0
        LocalUDT.VariableProperties = 0
        LocalUDT.SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
        LocalUDT.SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
        ' These are the laminar and turbulent limits of the transition region. The values 2300 and
        ' 4000 are the usual pipe-flow Reynolds bounds, and the laminar one must stay below the
        ' turbulent one.
        LocalUDT.ReTransLam = 2300
        LocalUDT.ReTransTurb = 4000
        LocalUDT.ViscosityData = Nothing
        ' A new ViscosityModel object replaces the old one, so nothing set on the previous model
        ' carries over; aes is then zeroed explicitly.
        LocalUDT.ViscosityData = New ViscosityModel
        LocalUDT.ViscosityData.aes = 0
        ' This must come after the fields above only in the sense that it fully rewrites the
        ' KCorrect and ATKF fields. Any values set for those fields earlier in this method would
        ' be lost.
        LoadSystemDataATKFPrefDefaults(LocalUDT)
        LocalUDT.AltLossFactorMethod_DEAD = alternateLossMethodEnum.alternateLossMethodNone
        LocalUDT.ChempakPhase = 0
        LocalUDT.VariableGTable = Nothing
        ' VariableGTable gets a fresh empty RawDataSet, as AmbientPressureTable does above, so
        ' neither table keeps data from the record's previous contents.
        LocalUDT.VariableGTable = New RawDataSet
    End Sub

#Region "ATKF"

    ''' <summary>
    ''' Builds a bit mask over junction types 1 to NUMJCTTYPES. A type's bit is set only if
    ''' IsJctTypeValidForApp accepts it and its number is not one of those in the empty Case
    ''' branches. For example, a valid type 3 falls to Case Else and gets its bit, while a valid
    ''' type 9 matches an empty branch and stays 0.
    ''' </summary>
    Friend Function GetNonNewtonianJctApplyDefault() As Integer
        Dim jctindex As Integer
        Dim ModelApplyData As Integer

        ' Starting from 0 means the result is 0 when no type qualifies, for example when
        ' NUMJCTTYPES is below 1 or every valid type is excluded.
        ModelApplyData = 0
        For jctindex = 1 To NUMJCTTYPES
            If IsJctTypeValidForApp(jctindex) Then
                Select Case jctindex
                    ' The empty branches are the exclusion list: matching one does nothing, so
                    ' those junction types never get a bit. To include a type, remove its number
                    ' from these cases; to exclude one, add it here.
                    Case 8, 10, 12, 13, 14, 15, 16, 17, 20, 27
                    Case 11, 18, 19
                    Case 22, 23, 25
                    Case 28
                    Case 9
                    Case Else
                        Const ctrlON As Integer = 1
                        ' PutBit writes the value 1 at bit position jctindex into ModelApplyData,
                        ' so each qualifying type adds its own bit to the mask.
                        PutBit(ctrlON, jctindex, ModelApplyData)
                End Select
            End If
        Next
        Return ModelApplyData
    End Function

    ''' <summary>
    ''' Sets the non-Newtonian K-correction defaults. Flag bits 1 to 4 of KCorrectForNonnewtonian
    ''' are turned on, the junction mask comes from GetNonNewtonianJctApplyDefault, and the method
    ''' is set to improved ATKF. Use in turbulent flow and the applied flag both start off.
    ''' </summary>
    Friend Sub LoadSystemDataATKFPrefDefaults(ByRef LocalUDT As SystemProperties)
        Dim BitNumber As Integer
        Dim ValueStr As String
        Dim Value As Integer

        ' Starting from 0 means the flag word holds only what the four PutBit calls below write,
        ' whatever it held before.
        LocalUDT.KCorrectForNonnewtonian = 0
        ValueStr = ToSTR(1)
        ' The 1 goes through ToSTR and back through CInteger, so Value ends up 1. To change a
        ' default for this bit, change the number passed to ToSTR.
        Value = CInteger(ValueStr, False)
        BitNumber = 1
        PutBit(Value, BitNumber, LocalUDT.KCorrectForNonnewtonian)

        ValueStr = ToSTR(1)
        BitNumber = 2
        Value = CInteger(ValueStr, False)
        PutBit(Value, BitNumber, LocalUDT.KCorrectForNonnewtonian)

        ValueStr = ToSTR(1)
        BitNumber = 3
        Value = CInteger(ValueStr, False)
        PutBit(Value, BitNumber, LocalUDT.KCorrectForNonnewtonian)

        ValueStr = ToSTR(1)
        BitNumber = 4
        Value = CInteger(ValueStr, False)
        PutBit(Value, BitNumber, LocalUDT.KCorrectForNonnewtonian)

        ' The junction mask is rebuilt from IsJctTypeValidForApp at call time, so it reflects
        ' which junction types are valid when the defaults are loaded.
        LocalUDT.KCorrectForNonnewtonianJctsUsed = GetNonNewtonianJctApplyDefault()

        LocalUDT.UseATKFInTurbulent = False
        LocalUDT.KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF
        LocalUDT.ATKFMethod = ATKFMethodEnum.atkfImproved
        LocalUDT.KCorrectForNonnewtonianApplied = False
    End Sub
#End Region

#End Region

#Region "Sectioning Properties"

    ''' <summary>
    ''' Resets a SectioningProperties record: 1 to 5 sections, a 10 percent error limit, a 25
    ''' percent bandwidth and a 0.05 increment. One field depends on the current access mode and one
    ''' is read from the special output flags.
    ''' </summary>
    Public Sub LoadSectioningDefaults(ByRef LocalUDT As SectioningProperties) 'was MemSection
        LocalUDT.ShowDetailedSearchOpt = 0
        LocalUDT.MinSections = 1
        LocalUDT.MaxSections = 5
        LocalUDT.MaxPercentageError = 10
        LocalUDT.MaxPercentageErrorOption = 1
        LocalUDT.PercentBandwidth = 25
        LocalUDT.PercentageIncrement = 0.05
        ' ShowIncludePipe depends on FORMMDI.pfaAccess at the moment of the call. The same
        ' defaults can therefore give 1 in one session and 0 in another.
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            LocalUDT.ShowIncludePipe = 1
        Else
            LocalUDT.ShowIncludePipe = 0
        End If
        LocalUDT.ControllingPipeIdealNumSections = 1
        LocalUDT.TimeStep = 0
        LocalUDT.Sort = -1
        LocalUDT.Search = -1
        LocalUDT.SolutionGridType = 0

        ' MaxTempEst is not a constant; it takes whatever GetSpecialOutputFlags(3, False) returns,
        ' and its units stay "None".
        LocalUDT.MaxTempEst = GetSpecialOutputFlags(3, False)
        LocalUDT.MaxtempEst_Units = "None"
    End Sub


#End Region

#Region "Solution Control Data"
    ''' <summary>
    ''' Resets solver settings: relative convergence tolerances, relaxation 1, balance checks on, 10
    ''' thermal sections each for pipes and heat exchangers, and temperature and pressure limits in
    ''' fixed units. The iteration cap depends on whether automated sizing is in use.
    ''' </summary>
    Friend Sub LoadSolutionCtrlPrefDefaults(ByRef LocalUDT As SolutionInfo, Optional ByVal CheckingForAnalysisSetup As Boolean = False)
        LocalUDT.MatrixMethod = 0
        LocalUDT.MaxIterBetweenFlowChangeLowering = 100

        LocalUDT.PressureType = 1
        ' AbsPressureType copies ParameterData.PressureType as it stands now, and AbsFlowType
        ' below does the same with FlowType. After LoadParamPrefDefaults both become 0.
        LocalUDT.AbsPressureType = ParameterData.PressureType
        LocalUDT.RelPressure = 0.00001
        LocalUDT.PressureUnits = "None"
        LocalUDT.UseExhaustivePressureTolerance = True

        LocalUDT.TemperatureEnthalpyType = 1
        LocalUDT.RelTemperatureEnthalpy = 0.0001
        LocalUDT.TemperatureEnthalpyUnits = "None"

        LocalUDT.FlowType = 1
        LocalUDT.AbsFlowType = ParameterData.FlowType
        LocalUDT.RelFlow = 0.00001
        LocalUDT.FlowUnits = "None"

        LocalUDT.ConcentrationType = 1
        LocalUDT.RelConcentration = 0.0001
        LocalUDT.ConcentrationUnits = "None"

        LocalUDT.RelaxationType = 0
        LocalUDT.FlowRelaxation = 1
        LocalUDT.PressureRelaxation = 1

        ' The cap is 1,000,000 only when automated sizing is used somewhere and the call is not an
        ' analysis-setup check. Passing CheckingForAnalysisSetup = True always gives 50,000.
        ' Because And does not short-circuit, IsAutomatedSizingUsedAny is evaluated on every call.
        If IsAutomatedSizingUsedAny() And CheckingForAnalysisSetup = False Then '2856 3/27/09
            LocalUDT.MaxIterations = 1000000
        Else
            LocalUDT.MaxIterations = 50000
        End If

        LocalUDT.KeepHistory = 0

        LocalUDT.EnergyBalance = True
        LocalUDT.FlowBalance = True
        LocalUDT.ConcentrationBalance = True

        ' The temperature limits are stored in deg. R and the pressure limits below in psia.
        ' Changing either unit string without rescaling the numbers changes the limits' meaning.
        LocalUDT.MaxMinTemperatureLimitUnits = "deg. R"
        LocalUDT.MaxTemperatureLimit = 10000.0#
        LocalUDT.MinTemperatureLimit = 0.00001

        LocalUDT.MaxMinPressureLimitUnits = "psia"
        LocalUDT.MaxPressureLimit = 100000
        LocalUDT.MinPressureLimit = 0.001

        ' The expression evaluates to 2.
        LocalUDT.VsmMultiplier = 2 * 1  'was VSMMULT   'Expand capability

        LocalUDT.NumPipeThermSections = 10
        LocalUDT.NumHEXThermSections = 10

        LocalUDT.CheckRelaxResistance = True  'Pref check mark on Solution page "Use Relaxation resistance factor"
        LocalUDT.ResistanceTol = 0.001  'Pref edit field on Solution page "Resistance tolerance"
        LocalUDT.DisableEnthalpyMatchLogic = False
        LocalUDT.UseImprovedStagStaticMethod = False
        LocalUDT.PressureMinAllowed = 0.0001

    End Sub
#End Region

#Region "Load Output Param defaults"

    ''' <summary>
    ''' Builds the default output column lists for each result grid from the global parameter
    ''' tables. OutputType selects one grid type, or all of them for objtypeBoth. The general
    ''' display settings are reset only when OutputType is objtypeBoth and LoadGeneral is True.
    ''' Other grid types' lists in LocalUDT are left unchanged when a single type is chosen.
    ''' </summary>
    Friend Sub LoadOutputPrefDefaults(ByRef LocalUDT As OutputStyle, Optional ByRef OutputType As objtypesEnum = objtypesEnum.objtypeBoth, Optional ByRef LoadGeneral As Boolean = True)
        'added parameter LoadGeneral 3/12/2010 
        Dim DefaultID() As Integer
        Dim DefaultUnits() As String
        Dim NumDefaults As Integer
        Dim ParamIndex As Integer
        Dim DefaultGridColor As System.Drawing.Color
        Dim DefaultFixedGridColor As System.Drawing.Color

#Region "Pipe Output Parameters"
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypePipe Then
            NumDefaults = 0
            ' The scratch arrays are indexed by display position (AppDefault), not by parameter
            ' index. Every AppDefault must therefore lie within 1 to NUMPIPEPARAMS, or the
            ' assignment below raises an index error.
            ReDim DefaultID(NUMPIPEPARAMS)
            ReDim DefaultUnits(NUMPIPEPARAMS)
            For ParamIndex = 1 To NUMPIPEPARAMS
                With PipeOutputParams(ParamIndex)
                    ' Only parameters with a positive AppDefault and a non-negative DisplayStatus
                    ' become default columns.
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        ' First pass: position to parameter. For example, parameter 7 with
                        ' AppDefault 1 and parameter 4 with AppDefault 2 give DefaultID(1) = 7 and
                        ' DefaultID(2) = 4. If two parameters share an AppDefault, the later index
                        ' overwrites the earlier one.
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            ' Units are resolved from the unit system and SI flag currently in
                            ' ParameterData. Unitless parameters get "None".
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderPipe(NumDefaults)
            ' Second pass: walking positions in ascending order packs the columns into slots 1 to
            ' N and skips empty positions. With AppDefaults 1 and 3 only, the parameters land in
            ' slots 1 and 2. Slot 0 of the ReDim'd array is never filled.
            NumDefaults = 0
            For ParamIndex = 1 To NUMPIPEPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderPipe(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            ' The stored count is the number of columns actually placed. With a duplicated
            ' AppDefault it is smaller than the first-pass count used to size the array.
            LocalUDT.NumPipeParamsUsed = NumDefaults

            ' The parameter table, the new order and its count are handed to
            ' SetOutputParamDisplayStatus. The count must be assigned first because it is passed
            ' in.
            SetOutputParamDisplayStatus(PipeOutputParams, NUMPIPEPARAMS, LocalUDT.DisplayOrderPipe, LocalUDT.NumPipeParamsUsed)
        End If
#End Region

#Region "Jct Output Parameters"
        ' This is the same two-pass build as the pipe list, over JctOutputParams. Calling with
        ' objtypeJct rebuilds only this list.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeJct Then
            NumDefaults = 0
            ReDim DefaultID(NUMJCTPARAMS)
            ReDim DefaultUnits(NUMJCTPARAMS)
            For ParamIndex = 1 To NUMJCTPARAMS
                With JctOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        ' As with pipes, AppDefault must lie within 1 to NUMJCTPARAMS, and a
                        ' shared AppDefault keeps only the higher parameter index.
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderJct(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMJCTPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderJct(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumJctParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(JctOutputParams, NUMJCTPARAMS, LocalUDT.DisplayOrderJct, LocalUDT.NumJctParamsUsed)
        End If
#End Region

#Region "Pipe Trans Output Parameters"
        ' This is the same two-pass build, over PipeTransOutputParams and NUMPIPETRANSPARAMS,
        ' filling DisplayOrderPipeTrans.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypePipeTransient Then
            NumDefaults = 0
            ReDim DefaultID(NUMPIPETRANSPARAMS)
            ReDim DefaultUnits(NUMPIPETRANSPARAMS)
            For ParamIndex = 1 To NUMPIPETRANSPARAMS
                With PipeTransOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderPipeTrans(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMPIPETRANSPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderPipeTrans(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumPipeTransParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(PipeTransOutputParams, NUMPIPETRANSPARAMS, LocalUDT.DisplayOrderPipeTrans, LocalUDT.NumPipeTransParamsUsed)
        End If
#End Region

#Region "Pump Summary Output Parameters"
        ' This is the same two-pass build, over PumpSumOutputParams, filling DisplayOrderPumpSum.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypePumpSummary Then
            NumDefaults = 0
            ReDim DefaultID(NUMPUMPSUMPARAMS)
            ReDim DefaultUnits(NUMPUMPSUMPARAMS)
            For ParamIndex = 1 To NUMPUMPSUMPARAMS
                With PumpSumOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderPumpSum(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMPUMPSUMPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderPumpSum(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumPumpSumParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(PumpSumOutputParams, NUMPUMPSUMPARAMS, LocalUDT.DisplayOrderPumpSum, LocalUDT.NumPumpSumParamsUsed)
        End If
#End Region

#Region "Valve Summary Output Parameters"
        ' This is the same two-pass build, over ValveSumOutputParams, filling
        ' DisplayOrderValveSum.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeValveSummary Then

            NumDefaults = 0
            ReDim DefaultID(NUMVALVESUMPARAMS)
            ReDim DefaultUnits(NUMVALVESUMPARAMS)
            For ParamIndex = 1 To NUMVALVESUMPARAMS
                With ValveSumOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderValveSum(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMVALVESUMPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderValveSum(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumValveSumParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(ValveSumOutputParams, NUMVALVESUMPARAMS, LocalUDT.DisplayOrderValveSum, LocalUDT.NumValveSumParamsUsed)
        End If
#End Region

#Region "Tank Summary Output Parameters"
        ' This is the same two-pass build, over TankSumOutputParams, filling DisplayOrderTankSum.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeTankSummary Then
            NumDefaults = 0
            ReDim DefaultID(NUMTANKSUMPARAMS)
            ReDim DefaultUnits(NUMTANKSUMPARAMS)
            For ParamIndex = 1 To NUMTANKSUMPARAMS
                With TankSumOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderTankSum(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMTANKSUMPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderTankSum(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumTankSumParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(TankSumOutputParams, NUMTANKSUMPARAMS, LocalUDT.DisplayOrderTankSum, LocalUDT.NumTankSumParamsUsed)
        End If
#End Region

#Region "Slurry Output Parameters"
        ' This is the same two-pass build, over SlurryOutputParams, filling DisplayOrderSlurry.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeSlurryOutput Then
            NumDefaults = 0
            ReDim DefaultID(NUMSLURRYPARAMS)
            ReDim DefaultUnits(NUMSLURRYPARAMS)
            For ParamIndex = 1 To NUMSLURRYPARAMS
                With SlurryOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderSlurry(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMSLURRYPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderSlurry(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumSlurryParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(SlurryOutputParams, NUMSLURRYPARAMS, LocalUDT.DisplayOrderSlurry, LocalUDT.NumSlurryParamsUsed)
        End If
#End Region

#Region "ForceSet Summary Output Parameters"
        ' This is the same two-pass build, over ForceSumOutputParams, filling
        ' DisplayOrderForceSum.
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeForceSet Then
            NumDefaults = 0
            ReDim DefaultID(NUMFORCESUMPARAMS)
            ReDim DefaultUnits(NUMFORCESUMPARAMS)
            For ParamIndex = 1 To NUMFORCESUMPARAMS
                With ForceSumOutputParams(ParamIndex)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumDefaults = NumDefaults + 1
                        DefaultID(.AppDefault) = ParamIndex
                        If .UsesUnits Then
                            DefaultUnits(.AppDefault) = GetDefaultUnits(.UnitType, ParameterData.UnitSystem, ParameterData.SIDefault)
                        Else
                            DefaultUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next ParamIndex

            'Now reload the DisplayOrder structure appropriately
            ReDim LocalUDT.DisplayOrderForceSum(NumDefaults)
            NumDefaults = 0
            For ParamIndex = 1 To NUMFORCESUMPARAMS
                If DefaultID(ParamIndex) > 0 Then
                    NumDefaults = NumDefaults + 1
                    With LocalUDT.DisplayOrderForceSum(NumDefaults)
                        .ParamID = DefaultID(ParamIndex)
                        .OutputDisplayUnits = DefaultUnits(ParamIndex)
                        .GridColumn = 0
                    End With
                End If 'If DefaultID(ParamIndex) > 0 Then
            Next ParamIndex
            LocalUDT.NumForceSumParamsUsed = NumDefaults

            SetOutputParamDisplayStatus(ForceSumOutputParams, NUMFORCESUMPARAMS, LocalUDT.DisplayOrderForceSum, LocalUDT.NumForceSumParamsUsed)
        End If
#End Region

#Region "Multi-Grid Settings"
        ' General grid settings are reset only on a full reset. A call for a single grid type, or
        ' with LoadGeneral False, leaves formatting, title, colors and valve filters as they were.
        If OutputType = objtypesEnum.objtypeBoth And LoadGeneral Then
            LocalUDT.Digits = 4
            LocalUDT.DecAlign = 0
            LocalUDT.Limit = 6
            LocalUDT.Exponential = 0
            LocalUDT.DecAlign = 0
            LocalUDT.OutputToPrinter = 0
            LocalUDT.OutputToFile = 0
            LocalUDT.AutoTransfer = 0
            LocalUDT.XferValveState = 0
            ' This "None" is always replaced by the If below, which picks either the transient
            ' time-step units or a preferred-units entry.
            LocalUDT.TimeFormat = "None"
            LocalUDT.SaveModel = 0
            LocalUDT.WrapHeaders = 1

            ' The transient time-step units are preferred when UnitsExist accepts them. Otherwise
            ' the time format falls back to ParameterData.PreferredUnits(24), which
            ' LoadUnitPrefDefaults fills.
            If UnitsExist(TransientControl.TimeStepUnits) Then
                LocalUDT.TimeFormat = TransientControl.TimeStepUnits
            Else
                LocalUDT.TimeFormat = ParameterData.PreferredUnits(24)
            End If

            LocalUDT.Title = GetDefaultTitle()
            LocalUDT.OutputReference = ""

            LocalUDT.BalanceDetail = 0
            LocalUDT.DetailedOptControls = 0
            LocalUDT.ShowControlValves = -1
            LocalUDT.ShowReliefValves = -1
            LocalUDT.ShowCheckValves = -1
            LocalUDT.ShowRegularValves = -1
            LocalUDT.ShowThreeWayValves = 0
            LocalUDT.DesignAlertReverseColors = False
            LocalUDT.DesignAlertBackColor = Color.Yellow
            LocalUDT.DesignAlertForeColor = Color.Black
            LocalUDT.MultiScenDisplay = 0
            ' The header and fixed-column colors come back from SetGridHeaderColorDefaults through
            ' the two locals, which are then copied into the record.
            SetGridHeaderColorDefaults(DefaultGridColor, DefaultFixedGridColor)
            LocalUDT.HeaderColor = DefaultGridColor
            LocalUDT.FixedColColor = DefaultFixedGridColor
            LocalUDT.ShowGridsBW = False
            LocalUDT.ShowResultsDiagCol = 1  'Display by default
            LocalUDT.NFPAGroupName = "None" 'Set to display all groups if person has no priveliges
            LocalUDT.MaxMinTransientType = 1 'Display by default
            LocalUDT.MaxMesagesPerJct = -1

            LocalUDT.ForceIncFriction = True
            LocalUDT.ForceIncMomemtum = True
            LocalUDT.ShowJctConnectors = False

        End If
#End Region

    End Sub

#End Region

#Region "Load Param Pref"

    ''' <summary>
    ''' Resets the global ParameterData preferences in place, with no argument: pressure, flow,
    ''' power-efficiency and loss types 0, all design factors 1.0, and no remembered pipe material,
    ''' size or type. Two fields are copied from GeneralPref as it stands at call time.
    ''' </summary>
    Friend Sub LoadParamPrefDefaults()
        With ParameterData
            ' The solver loader copies PressureType and FlowType. Calling this first makes its
            ' AbsPressureType and AbsFlowType 0.
            .PressureType = 0   'Set up default pref data
            .FlowType = 0
            .PowerEffType = 0
            .LossType = 0
            .ElevationSpecified = 2
            .DefaultElevation = 0.0
            .DefaultElevationUnits = "None"
            .TankDefaultUseElevation = 0
            .ControlValveDefaultAlwaysControl = False
            .DesignFactorPump = 1.0
            .DesignFactorJct = 1.0
            .DesignFactorPipe = 1.0
            .DesignFactorPipeLosses = 1.0
            .DesignFactorHeatTransfer = 1.0

            'Mods for volume 6
            .UseLastPipeAsDefault = -1     'Added pref 3/20/96
            .LastMaterial = "None"
            .LastSize = "None"
            .LastType = "None"
            .DefaultMaterial = "None"

            'Added highlight 3/21/96
            .Highlight = CInt(GeneralPref.HighlightRequired)
            ' The per-model table size limit is taken from the general preference at this moment;
            ' later changes to GeneralPref do not reach this copy.
            .MaxDataPointsInTablesThisModel = GeneralPref.MaxDataPointsInTables
        End With
    End Sub

#End Region

#Region "Load unit pref"

    ''' <summary>
    ''' Resets unit preferences to the US system, with SI off, the complete unit filter and a new
    ''' empty industries list. It then fills each fixed preferred unit and puts every unit in every
    ''' family back to its own name and the open-model source.
    ''' </summary>
    Friend Sub LoadUnitPrefDefaults()
        Dim I As Integer

        ' UnitSystem and SIDefault must be set before the loop below, because GetDefaultUnits
        ' reads them to choose each preferred unit.
        ParameterData.UnitSystem = US
        ParameterData.SIDefault = False
        ParameterData.UnitFilter = unitcommonlevelEnum.unitcommonlevelComplete
        ParameterData.UnitIndustries = New List(Of Integer)

        ' PreferredUnits is filled from index 0 to NUMFIXEDUNITTYPES - 1, while the unit lists
        ' inside each family below run from 1 to NumUnits.
        For I = 0 To NUMFIXEDUNITTYPES - 1
            ParameterData.PreferredUnits(I) = GetDefaultUnits(I, ParameterData.UnitSystem, ParameterData.SIDefault)
        Next I

        For Each UnitFamily As UnitFamily_Cls In Units_Mod.UnitFamily
            For I = 1 To UnitFamily.NumUnits
                ' Each unit's alternate name is reset to its own name, removing any alias from a
                ' previous model.
                UnitFamily.UnitType(I).AlternateUnit = UnitFamily.UnitType(I).Name
                UnitFamily.UnitType(I).Source = UnitSourceEnum.OpenModelSource

                'If unit is not disabled make sure that it is enabled 
                If UnitFamily.UnitType(I).Status <> UnitStatusEnum.UnitDisabled Then
                    UnitFamily.UnitType(I).Status = UnitStatusEnum.UnitEnabled
                End If
            Next I

        Next UnitFamily

    End Sub

#End Region

End Module
