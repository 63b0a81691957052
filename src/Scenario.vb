Option Strict Off
Option Explicit On

Partial Friend Class Scenario

    Friend Parent As String 'This will hold the name of the parent scenario (populated if scenario is created as a variation)
    Friend FullPath As String 'Full path from project parent to this scenario
    Private mvarParentFluidGroupApplied As DynamicArray
    Private ScenarioFluidGroupApplied As DynamicArray
    Private mvarParentSolutionCtrl As ComponentData.SolutionInfo
    Private mvarScenarioSolutionCtrl As ComponentData.SolutionInfo
    Private mvarParentOutputData As ComponentData.OutputStyle
    Private ScenarioOutputData As ComponentData.OutputStyle
    Private mvarParentTransientControlData As ComponentData.TransientControlStyle
    Private ScenarioTransientControlData As ComponentData.TransientControlStyle
    Private mvarParentPFAParameters As ComponentData.PFAParamsStruct
    Private ScenarioPFAParameters As ComponentData.PFAParamsStruct
    Private mvarParentSectioningData As ComponentData.SectioningProperties
    Private ScenarioSectioningData As ComponentData.SectioningProperties
    Private mvarParentForceSets As DynamicArray 'index into 1 is set, 2 is force number within this set
    Private ScenarioForceSets As DynamicArray
    Private mvarParentExcelExportApply As List(Of Integer)  'Details if any component in the scenario is applied to the current Excel Spreadhsheet for export
    Private mvarScenarioExcelExportApply As List(Of Integer)  'Details if any component in the scenario is applied to the current Excel Spreadhsheet for export
    Private NumParentJctDeltas As Integer 'Number of parent junction deltas
    Private ParentJctDeltas() As ComponentData.JctDeltaType
    Private NumScenarioJctDeltas As Integer
    Private ScenarioJctDeltas() As ComponentData.JctDeltaType
    Private mvarParentVRData As Graphics.VisualPrefInfo
    Private ScenarioVRData As Graphics.VisualPrefInfo
    Private mvarNumParentDBConnects As Integer
    Private mvarParentDBObjs() As DatabaseObject
    Private mvarNumScenarioDBConnects As Integer
    Private ScenarioDBObjs() As DatabaseObject
    Private ScenarioBackgroundPicturePath As String
    Private mvarParentBackgroundPicturePath As String

    ''' <summary>
    ''' Builds the parent-level settings from defaults, then preference files, then every
    ''' ancestor in path order. When IncludeCurrentScenario is True it also layers this
    ''' scenario's own overrides on a copy of that parent data. Without it, only force sets and
    ''' Excel export data are carried into the scenario fields.
    ''' </summary>
    Friend Sub BuildScenarioUDTs(ByRef IncludeCurrentScenario As Boolean)

        'Purpose: This subroutine is called when the engine starts to load a component file into the system.

        Dim ScenarioLabel As String
        Dim CurrentScenarioName As String
        Dim ScenarioIndex As Integer
        Dim WarningMessage As String
        Dim NumSect As Integer
        Dim LoopCount As Integer
        Dim CurrentSepChar As Integer
        Dim LocCount As Integer

        ' Error trapping is switched to resume-next only in EXE mode. Otherwise an error in
        ' any loader below propagates to the caller.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next '+v5.01

        ' The parser position starts at the first label of Parent and is advanced by each
        ' GetStringData call in the loop.
        LoopCount = 1 'Start at first lable parameter
        NumSect = 5

        'Load arrays with defaults
        ComponentData.LoadSysDataDefaults(mvarParentSysProps)
        ComponentData.LoadSolutionCtrlPrefDefaults(mvarParentSolutionCtrl, False)
        ComponentData.LoadSectioningDefaults(mvarParentSectioningData)
        ComponentData.LoadTransientControlDefaults(mvarParentTransientControlData)
        ComponentData.LoadPFAParameterDefaults(mvarParentPFAParameters)
        FileIO_Mod.Read_INI_OutputPref(0, mvarParentOutputData)
        SetJctDeltaDefaults() 'Set to defaults
        mvarParentVRData.Initialize()
        Graphics.ResetVRSettings(mvarParentVRData)

        'Fill arrays with options from INI file (will over-write any defaults)
        FileIO_Mod.Read_INI_SystemDataPreferences(mvarParentSysProps)
        FileIO_Mod.Read_INI_SolutionPreferences(mvarParentSolutionCtrl)
        FileIO_Mod.Read_INI_TransientControlPreferences(mvarParentTransientControlData)
        FileIO_Mod.Read_INI_Sectioning(mvarParentSectioningData)
        FileIO_Mod.Read_INI_ForceSets()
        ' A new list is created so export entries from an earlier load do not leak into this
        ' one before the ancestors add theirs.
        mvarParentExcelExportApply = New List(Of Integer)            'Reset this setting

        'Build the specified scenario data from teh ini files
        ModelFileRead_Mod.GetStringData(Parent, LoopCount, NumSect, ScenarioLabel, CurrentSepChar, True) 'Read the parser
        CurrentScenarioName = ScenarioLabel
        ' Each pass applies one ancestor scenario, root first, so a deeper ancestor overwrites
        ' what an outer one set. The loop ends when GetStringData returns a non-zero separator
        ' result or the name is not found.
        Do While CurrentSepChar = 0
            'Find reference to this number
            ScenarioIndex = ComponentData.ScenarioMgr.GetScenarioIndex(CurrentScenarioName)
            ' Index 0 means the accumulated path names no known scenario. The remaining
            ' ancestors are skipped and the parent data stays as built so far.
            If ScenarioIndex = 0 Then Exit Do

            'We found a reference, call a subroutine to set up the UDTs
            Call BuildSysProps_Fathom(ScenarioIndex, mvarParentSysProps, mvarParentFluidGroupApplied, WarningMessage)
            Call BuildSettings(ScenarioIndex, mvarParentSolutionCtrl, WarningMessage) 'Solution control values
            Call BuildSectioningData(ScenarioIndex, mvarParentSectioningData, WarningMessage)
            Call BuildTransientControlData(ScenarioIndex, mvarParentTransientControlData, WarningMessage)
            Call BuildForceSetControlData(ScenarioIndex, mvarParentForceSets, WarningMessage)
            Call BuildExcelExportApplyInfo(ScenarioIndex, mvarParentExcelExportApply, WarningMessage) 'Build excel info
            Call BuildPFAParameterData(ScenarioIndex, mvarParentPFAParameters, WarningMessage)
            Call BuildOutputDataAndJctDeltas(ScenarioIndex, mvarParentOutputData, NumParentJctDeltas, ParentJctDeltas, WarningMessage)
            Call BuildVRControl(ScenarioIndex, mvarParentVRData, WarningMessage)
            Call BuildDBConnects(ScenarioIndex, mvarNumParentDBConnects, mvarParentDBObjs, WarningMessage) 'Fill the database connection strings
            ModelFileRead_Mod.GetStringData(Parent, LoopCount, NumSect, ScenarioLabel, CurrentSepChar, True) 'Read the next parser value
            ' The lookup name grows one level per pass. For example "A" becomes "A" &
            ' ScenarioPathSeparator & "B", which must match the FullPath form GetScenarioIndex
            ' expects.
            CurrentScenarioName = CurrentScenarioName & ComponentData.ScenarioMgr.ScenarioPathSeparator & ScenarioLabel
        Loop


        'Now, if specified, read in the data for this scenario and set/over-ride the defaults for this scenario
        If IncludeCurrentScenario = True Then
            'Get index into scenario count
            ScenarioIndex = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)

            'Now build these objects (based on the active scenario)
            'First, assume the prarent worked, so copy the UDTs
            ScenarioSysProps.CopyMeFrom(mvarParentSysProps, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
            'Now build over these for only those sections that were specified
            BuildSysProps_Fathom(0, ScenarioSysProps, ScenarioFluidGroupApplied, WarningMessage) 'Build the system properties again
            ' From here on, every scenario field is first seeded from the parent value and
            ' then passed to its builder with index 0. Only keys present in this scenario's
            ' own data replace the inherited values.
            ScenarioBackgroundPicturePath = mvarParentBackgroundPicturePath
            mvarScenarioSolutionCtrl = mvarParentSolutionCtrl
            Call BuildSettings(0, mvarScenarioSolutionCtrl, WarningMessage) 'Solution control values
            ScenarioSectioningData = mvarParentSectioningData
            Call BuildSectioningData(0, ScenarioSectioningData, WarningMessage)
            ScenarioTransientControlData = mvarParentTransientControlData
            Call BuildTransientControlData(0, ScenarioTransientControlData, WarningMessage)

            ScenarioPFAParameters.CopyMeFrom(mvarParentPFAParameters)
            Call BuildPFAParameterData(0, ScenarioPFAParameters, WarningMessage)
            ScenarioOutputData.CopyMeFrom(mvarParentOutputData)
            NumScenarioJctDeltas = NumParentJctDeltas
            ' ReDim to N gives indices 0..N. Deltas live at 1..N and slot 0 is never filled by
            ' this copy.
            ReDim ScenarioJctDeltas(NumScenarioJctDeltas)
            For LocCount = 1 To NumScenarioJctDeltas
                ScenarioJctDeltas(LocCount) = ParentJctDeltas(LocCount)
            Next
            ' Unlike the neighbouring builders, this call and BuildExcelExportApplyInfo
            ' receive ScenarioIndex rather than 0.
            Call BuildOutputDataAndJctDeltas(ScenarioIndex, ScenarioOutputData, NumScenarioJctDeltas, ScenarioJctDeltas, WarningMessage)

            'Buid force sets
            Call BuildForceSetControlData(0, ScenarioForceSets, WarningMessage)
            'build excel export properties
            mvarScenarioExcelExportApply = New List(Of Integer)             'Reset this setting
            ' The parent entries go in first, so BuildExcelExportApplyInfo adds to them rather
            ' than starting from empty.
            CommonControls.CopyListToList(mvarParentExcelExportApply, mvarScenarioExcelExportApply) 'Set the parent (default) data first
            Call BuildExcelExportApplyInfo(ScenarioIndex, mvarScenarioExcelExportApply, WarningMessage) 'Build excel info

            'Visual refinement properties
            ScenarioVRData.CopyMeFrom(mvarParentVRData)
            Call BuildVRControl(0, ScenarioVRData, WarningMessage)

            'Build database connections
            mvarNumScenarioDBConnects = mvarNumParentDBConnects
            ' As with the deltas, connections occupy 1..N and slot 0 stays Nothing.
            ReDim ScenarioDBObjs(mvarNumScenarioDBConnects)
            For LocCount = 1 To mvarNumScenarioDBConnects
                ' Each parent connection is turned into a string and parsed into a new
                ' DatabaseObject. The scenario array therefore holds its own objects, not
                ' references to the parent's.
                Dim dbConnect As String = mvarParentDBObjs(LocCount).BuildDBString
                ScenarioDBObjs(LocCount) = New DatabaseObject
                ScenarioDBObjs(LocCount).ParseDBInfo(dbConnect, "")
            Next
            ' Runs after the copy, so this scenario's connections are applied on top of the
            ' inherited ones.
            Call BuildDBConnects(0, mvarNumScenarioDBConnects, ScenarioDBObjs, WarningMessage) 'Fill the database connection strings
        Else
            'Use the parent data
            ScenarioForceSets.CopyArrayFrom(mvarParentForceSets)
            'build excel export properties
            mvarScenarioExcelExportApply = New List(Of Integer) 'Reset this setting
            ' The same parent-first order as in the other branch, with nothing added on top.
            CommonControls.CopyListToList(mvarParentExcelExportApply, mvarScenarioExcelExportApply) 'Set the parent (default) data first
        End If

    End Sub

    ''' <summary>
    ''' Changes only the scenario-level output data. The parent copy keeps its reference, so a
    ''' later BuildScenarioUDTs call reseeds from the parent.
    ''' </summary>
    Friend Sub ResetOutputReference(ByRef NewReference As String)

        'This function is called when the output reference is changed.

        'Set the current output reference
        ScenarioOutputData.OutputReference = NewReference

    End Sub

    ''' <summary>
    ''' Reads one scenario's system properties into LocalSysPropUDT. ScenarioIndex 0 reads this
    ''' scenario's own data, and any other value reads that scenario's data. A key that is
    ''' absent leaves the field as it came in, which is how inherited values survive.
    ''' ErrLocation is cleared on entry. After a failed value/units split it holds the field
    ''' name and the routine exits early, leaving later fields untouched.
    ''' </summary>
    Private Sub BuildSysProps_Fathom(ByRef ScenarioIndex As Integer, ByRef LocalSysPropUDT As ComponentData.SystemProperties, ByRef LocalFluidGroupApplied As DynamicArray, ByRef ErrLocation As String)

        'This subroutine reads in data from the INI files and puts the information into this scenario

        Dim Temp As String
        Dim FluidTypeInJCT As Integer
        Dim WarningLevel As Integer
        Dim LoopCount As Integer
        Dim CurrentFluid As Integer
        Dim CurrentWord As Integer

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next '+v4.2

        ' Because WarningLevel stays 0, every "CurrentWord = 0 And WarningLevel" test below is
        ' False. A missing key never ends the routine; it only skips that field.
        WarningLevel = 0 'Do not display messages - the UI handles messages
        CurrentWord = 0
        ErrLocation = ""

        'Read the system properties
        If ScenarioIndex = 0 Then 'Specific scenario
            ' Selects which scenario's data the following GetInputLine calls read from. It
            ' must run before the first read.
            SendDataToReadMod(2)
        Else
            ComponentData.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(2)
        End If

        'Check if there is multi-fluid data
        Call ModelFileRead_Mod.GetInputLine("Number of Fluids", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then 'MULTI-FLUID DATA
            LocalSysPropUDT.NumberOfProjectFluids = 0
            LocalSysPropUDT.NumberOfProjectFluids = CommonNumbers.CInteger(Temp, False)
            ' Fluids are stored at 1..N, and index 0 of ProjectFluid is left unset. A count of
            ' 0 still leaves index 0 in place.
            ReDim LocalSysPropUDT.ProjectFluid(LocalSysPropUDT.NumberOfProjectFluids)
            For CurrentFluid = 1 To LocalSysPropUDT.NumberOfProjectFluids
                Call ModelFileRead_Mod.GetInputLine("Fluid " & CommonStrings.ToSTR(CurrentFluid), CurrentWord, Temp, ErrLocation)
                LocalSysPropUDT.ProjectFluid(CurrentFluid) = New Fluid
                LocalSysPropUDT.ProjectFluid(CurrentFluid).ParseData(Temp, False, False)
                ' FluidType -1 marks custom data, which must be completed from the custom
                ' fluid source after ParseData.
                If LocalSysPropUDT.ProjectFluid(CurrentFluid).FluidType = -1 Then
                    'Custom data
                    Call DBCustom_Mod.SetUpCustomFluidData(LocalSysPropUDT.ProjectFluid(CurrentFluid).FluidName, LocalSysPropUDT.ProjectFluid(CurrentFluid), 0, FluidTypeInJCT) 'Same as calling FLUIDLOAD
                End If
            Next CurrentFluid
        End If

        'Continue to get project data
        Call ModelFileRead_Mod.GetInputLine("ChempakPhase", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.ChempakPhase = CommonNumbers.CInteger(Temp, False)
        Call ModelFileRead_Mod.GetInputLine("Fraction Units Type", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.FractionUnitsType = CommonNumbers.CInteger(Temp, False)
        Call ModelFileRead_Mod.GetInputLine("Interpolation Type", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.InterpolationAccuracy = CommonNumbers.CInteger(Temp, False)
        Call ModelFileRead_Mod.GetInputLine("Temperature", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Temperature"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.Temperature, LocalSysPropUDT.TemperatureUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        ' This and the check below look only at the first fluid, which must already exist.
        ' Either it was read above or it was inherited.
        If LocalSysPropUDT.ProjectFluid(1).FluidType = 4 Then
            LocalSysPropUDT.ProjectFluid(1).TemperatureUnits = Fluid_Mod.GetAppUnitsForStmCalc(Fluid_Mod.stmcalcPropEnum.stmcalcTemperature)
        End If

        ' Pressure is read only when the first fluid's type is 2, 3, 4, 6 or 7. For other
        ' types the incoming Pressure and PressureUnits are kept.
        If LocalSysPropUDT.ProjectFluid(1).FluidType = 2 Or LocalSysPropUDT.ProjectFluid(1).FluidType = 3 Or LocalSysPropUDT.ProjectFluid(1).FluidType = 4 Or LocalSysPropUDT.ProjectFluid(1).FluidType = 6 Or LocalSysPropUDT.ProjectFluid(1).FluidType = 7 Then
            'Get the pressure
            Call ModelFileRead_Mod.GetInputLine("Pressure", CurrentWord, Temp, ErrLocation)
            If CurrentWord = 0 And WarningLevel Then Exit Sub
            If CurrentWord > 0 Then
                ErrLocation = "Pressure"
                ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.Pressure, LocalSysPropUDT.PressureUnits, ErrLocation)
                If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
            End If
        End If
        'Turn Temperature and Pressure
        If LocalSysPropUDT.ChempakPhase <> 0 Then
            ' Any non-zero ChempakPhase, whether read above or inherited, is cleared here.
            ' Temperature and pressure just read are also replaced by NaN with units "None",
            ' so this block must stay after both reads.
            LocalSysPropUDT.ChempakPhase = 0
            LocalSysPropUDT.Temperature = Single.NaN
            LocalSysPropUDT.TemperatureUnits = "None"
            LocalSysPropUDT.Pressure = Single.NaN
            LocalSysPropUDT.PressureUnits = "None"
        End If

        Call ModelFileRead_Mod.GetInputLine("Density", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Density"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.Density, LocalSysPropUDT.DensityUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        Call ModelFileRead_Mod.GetInputLine("Viscosity", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Viscosity"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.Viscosity, LocalSysPropUDT.ViscosityUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        Call ModelFileRead_Mod.GetInputLine("Bulk Modulus", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Bulk Modulus"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.BulkModulus, LocalSysPropUDT.BulkModulusUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        Call ModelFileRead_Mod.GetInputLine("Vapor Pressure", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Vapor Pressure"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.VaporPressure, LocalSysPropUDT.VaporPressureUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
        End If

        Call ModelFileRead_Mod.GetInputLine("Ambient Pressure", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Ambient Pressure"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.AmbientPressure, LocalSysPropUDT.AmbientPressureUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
            ' The psia value is refreshed only when units were given. Otherwise PAmbientPSIA
            ' keeps its earlier value even though AmbientPressure changed.
            If CommonStrings.UnitsExist(LocalSysPropUDT.AmbientPressureUnits) Then LocalSysPropUDT.PAmbientPSIA = Units_Mod.ConvertPressure(LocalSysPropUDT.AmbientPressure, LocalSysPropUDT.AmbientPressureUnits, "psia", -1.0F)
        End If

        Call ModelFileRead_Mod.GetInputLine("Ambient Pressure Variation", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            If CurrentWord > 0 Then LocalSysPropUDT.AmbientPressureVariation = CommonNumbers.CInteger(Temp, True)
        End If

        Call ModelFileRead_Mod.GetInputLine("Sub-zero Density", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then
            ErrLocation = "Sub-zero Density"
            ModelFileRead_Mod.SplitValueAndUnits(Temp, LocalSysPropUDT.AmbientPressSubZeroDensity, LocalSysPropUDT.AmbientPressSubZeroDensityUnits, ErrLocation)
            If Not String.IsNullOrEmpty(ErrLocation) Then Exit Sub
            ' The lbm/ft3 copy is updated the same way: only when units exist, as value times
            ' the unit factor.
            If CommonStrings.UnitsExist(LocalSysPropUDT.AmbientPressSubZeroDensityUnits) Then LocalSysPropUDT.AmbientPressSubZeroDenity_Lbm_p_ft3 = LocalSysPropUDT.AmbientPressSubZeroDensity * Units_Mod.Convert_To_lbm_ft3(LocalSysPropUDT.AmbientPressSubZeroDensityUnits)
        End If
        Call ModelFileRead_Mod.GetInputLine("Ambient Pressure Table", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then Call LocalSysPropUDT.AmbientPressureTable.ParseDataSetData(Temp, 0, True)

        Call ModelFileRead_Mod.GetInputLine("Gravity", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.Gravity = CommonNumbers.CSingle(Temp, True, False)

        Call ModelFileRead_Mod.GetInputLine("Properties", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.VariableProperties = CommonNumbers.CInteger(Temp, False)
        ' A value above 1 is forced to 0. Values 0 and 1 and negative values pass through
        ' unchanged.
        If LocalSysPropUDT.VariableProperties > 1 Then LocalSysPropUDT.VariableProperties = 0

        Call ModelFileRead_Mod.GetInputLine("Constant Density", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.ConstantDensity = CommonNumbers.CInteger(Temp, False)
        ' ConstantDensity always ends as 0, whatever was read on the line above.
        LocalSysPropUDT.ConstantDensity = 0


        Call ModelFileRead_Mod.GetInputLine("Viscosity Model", CurrentWord, Temp, ErrLocation)
        ' This key has no WarningLevel exit. When present, the old model is replaced by a new
        ' one rather than merged into it.
        If CurrentWord > 0 Then
            LocalSysPropUDT.ViscosityData = Nothing
            LocalSysPropUDT.ViscosityData = New ViscosityModel
            ' ParseData advances LoopCount, so it is reset to start at the first field of
            ' Temp.
            LoopCount = 1
            LocalSysPropUDT.ViscosityData.ParseData(Temp, LoopCount)
        End If

        'If in slurry mode, get the slurry type
        If Workspace_Mod.SlurryMode() Then
            'Slurry data exists
            Call ModelFileRead_Mod.GetInputLine("Slurry Type", CurrentWord, Temp, ErrLocation)
            If CurrentWord = 0 And WarningLevel Then Exit Sub
            If CurrentWord > 0 Then LocalSysPropUDT.SlurryType = CommonNumbers.CInteger(Temp, True)
            Call ModelFileRead_Mod.GetInputLine("Slurry Calc Method", CurrentWord, Temp, ErrLocation)
            If CurrentWord = 0 And WarningLevel Then Exit Sub
            If CurrentWord > 0 Then LocalSysPropUDT.SlurryCalcMethod = CommonNumbers.CInteger(Temp, True)
        End If
        Call ModelFileRead_Mod.GetInputLine("ReTransLam", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.ReTransLam = CommonNumbers.CSingle(Temp, True, False)

        Call ModelFileRead_Mod.GetInputLine("ReTransTurb", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.ReTransTurb = CommonNumbers.CSingle(Temp, True, False)

        Call ModelFileRead_Mod.GetInputLine("NonnewtonianCorrect", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.KCorrectForNonnewtonian = CommonNumbers.CInteger(Temp, False)

        Call ModelFileRead_Mod.GetInputLine("NonnewtonianCorrectMethod", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.KCorrectForNonnewtonianMethod = CommonNumbers.CInteger(Temp, False)

        Call ModelFileRead_Mod.GetInputLine("KCorrectForNonnewtonianApplied", CurrentWord, Temp, ErrLocation) '+v4.2
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.KCorrectForNonnewtonianApplied = CommonNumbers.CBoolean(Temp) '+v4.2

        'Make adjustment for older files
        If (GlobalDeclarations.OriginalFileAppNum = GlobalDeclarations.appNumbers.appNumberFathom And GlobalDeclarations.OriginalFileVersion < 13.0#) OrElse (GlobalDeclarations.OriginalFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse And GlobalDeclarations.OriginalFileVersion < 10.0#) Then
            ' Applies only to files from Fathom before 13 or Impulse before 10. It must follow
            ' the reads of the method and the Applied flag, because for those files it
            ' overrides the Applied value read from the file.
            Select Case LocalSysPropUDT.KCorrectForNonnewtonianMethod
                Case ComponentData.kcorrectTypeEnum.kcorrectPipeFriction
                    LocalSysPropUDT.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction
                    ' For older files, a pipe-friction or ATKF method implies the correction
                    ' was applied. The method value itself is kept.
                    LocalSysPropUDT.KCorrectForNonnewtonianApplied = True 'Version 3.0
                Case ComponentData.kcorrectTypeEnum.kcorrectATKF
                    LocalSysPropUDT.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF
                    LocalSysPropUDT.KCorrectForNonnewtonianApplied = True
                Case ComponentData.kcorrectTypeEnum.kcorrectNone_DEAD
                    'We need to set the equation data for the ATKF method
                    'The user was expecting the ATKF method.  The bingham definitions will get reset
                    'to the default when the JCT is edited if the method is selected
                    'Whether or not the ATKF method was correct in a wide variety of cases is not known
                    'The Bingham method should be now used for jcts that are labeled as warnings
                    ComponentData.LoadSystemDataATKFPrefDefaults(LocalSysPropUDT)
            End Select
        End If

        Call ModelFileRead_Mod.GetInputLine("NonnewtonianCorrectJctsUsed", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.KCorrectForNonnewtonianJctsUsed = CommonNumbers.CInteger(Temp, False)

        Call ModelFileRead_Mod.GetInputLine("UseATKFInTurbulent", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.UseATKFInTurbulent = CommonNumbers.CBoolean(Temp)

        Call ModelFileRead_Mod.GetInputLine("ATKFMethod", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.ATKFMethod = CommonNumbers.CInteger(Temp, False)


        Call ModelFileRead_Mod.GetInputLine("AltLossFactorMethod", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.AltLossFactorMethod_DEAD = CommonNumbers.CInteger(Temp, False)

        'The switch to variable g methods is global, but it can be bypassed in the project manager after the initial data is read in
        ' In old versions, we could not switch between methods.  If this was defeated in the project manager, we want
        ' to make it work for that file
        Call ModelFileRead_Mod.GetInputLine("VariableGExists", CurrentWord, Temp, ErrLocation)
        If CurrentWord = 0 And WarningLevel Then Exit Sub
        If CurrentWord > 0 Then LocalSysPropUDT.VariableGExists = CommonNumbers.CInteger(Temp, False)
        ' The global flag is only ever set to True here, never cleared. One scenario with
        ' variable g marks it for the whole session.
        If LocalSysPropUDT.VariableGExists Then GlobalDeclarations.VariableGUsed = True
        If LocalSysPropUDT.VariableGExists Then
            Call ModelFileRead_Mod.GetInputLine("VariableGTable", CurrentWord, Temp, ErrLocation)
            If CurrentWord = 0 And WarningLevel Then Exit Sub
            If CurrentWord > 0 Then Call LocalSysPropUDT.VariableGTable.ParseDataSetData(Temp, 0, True)
        End If
        Select Case LocalSysPropUDT.AmbientPressureVariation
            Case GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
                'Do nothing
            Case GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
                'Do nothing
            Case GlobalDeclarations.AmbientPressureVariationEnum.UseTable
                'Do nothing
        End Select

        ' Not 0 is True, so a run that reaches this line always returns ErrLocation empty.
        ' Only the early exits after a failed split return it non-empty.
        If Not WarningLevel Then ErrLocation = "" 'Reset

    End Sub

End Class
