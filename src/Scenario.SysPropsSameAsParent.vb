Option Strict Off
Option Explicit On

Partial Friend Class Scenario

    ''' <summary>
    ''' Copies the parent's visual report settings into Graphics.VisualOutput. CopyLevel 0 copies
    ''' every section, and 1 to 8 copy one section each: pipe params, junction params, common
    ''' options, pipe ShowOnVR, junction ShowOnVR, color map, labels and animation. Any other value
    ''' copies nothing. InOutFlag picks the slot of the per-slot arrays. Pipes and junctions are
    ''' matched to the parent by Number, and items with no parent match are left unchanged.
    ''' </summary>
    Friend Sub SetVRDataSameAsParent(ByRef CopyLevel As Integer, ByRef InOutFlag As Integer)

        'If copy level zero then do everything.

        If EXE_Mode Then On Error Resume Next

        Dim CurrentPipeData As Integer
        Dim CurrentJctData As Integer
        Dim ChildArrayIndex As Integer
        Dim ParentArrayIndex As Integer
        Dim ReturnErrorMsg As String
        Dim maxColors As Integer
        Dim row As Integer

        ' In EXE_Mode each failing statement is skipped, so a Nothing parent or an out-of-range
        ' index leaves a partial copy with no error raised.
        With Graphics.VisualOutput

            'Pipe Data

            If CopyLevel = 1 Or CopyLevel = 0 Then
                .VRParamFilter(InOutFlag) = mvarParentVRData.VRParamFilter(InOutFlag)
                .NumPipeParams(InOutFlag) = mvarParentVRData.NumPipeParams(InOutFlag)
                For row = 1 To .NumPipeParams(InOutFlag)
                    .PipeParameters(InOutFlag, row) = mvarParentVRData.PipeParameters(InOutFlag, row)
                    .PipeUnits(InOutFlag, row) = mvarParentVRData.PipeUnits(InOutFlag, row)
                Next row
                ' Rows past the parent's count are reset to 0 and "None", up to row 196, so
                ' selections left over from the child do not stay in use. If the parent has 10
                ' rows, rows 11 to 196 are cleared. With a count of 196 or more this loop does
                ' nothing.
                For row = .NumPipeParams(InOutFlag) + 1 To 196
                    .PipeParameters(InOutFlag, row) = 0
                    .PipeUnits(InOutFlag, row) = "None"
                Next row
                .NumPipeSlurryParams(InOutFlag) = mvarParentVRData.NumPipeSlurryParams(InOutFlag)
                For row = 1 To .NumPipeSlurryParams(InOutFlag)
                    .PipeSlurryParameters(InOutFlag, row) = mvarParentVRData.PipeSlurryParameters(InOutFlag, row)
                    .PipeSlurryUnits(InOutFlag, row) = mvarParentVRData.PipeSlurryUnits(InOutFlag, row)
                Next row
                For row = .NumPipeSlurryParams(InOutFlag) + 1 To 88
                    .PipeSlurryParameters(InOutFlag, row) = 0
                    .PipeSlurryUnits(InOutFlag, row) = "None"
                Next row
            End If

            'Junction Data

            If CopyLevel = 2 Or CopyLevel = 0 Then
                ' VRParamFilter is copied in both the pipe and the junction sections, so level 1
                ' or level 2 alone each carry it.
                .VRParamFilter(InOutFlag) = mvarParentVRData.VRParamFilter(InOutFlag)
                .NumJctParams(InOutFlag) = mvarParentVRData.NumJctParams(InOutFlag)
                For row = 1 To .NumJctParams(InOutFlag)
                    .JctParameters(InOutFlag, row) = mvarParentVRData.JctParameters(InOutFlag, row)
                    .JctUnits(InOutFlag, row) = mvarParentVRData.JctUnits(InOutFlag, row)
                Next row
                ' The same reset of the tail rows, here up to row 69. The pump, valve and
                ' reservoir tables below use 55, 26 and 16.
                For row = .NumJctParams(InOutFlag) + 1 To 69
                    .JctParameters(InOutFlag, row) = 0
                    .JctUnits(InOutFlag, row) = "None"
                Next row
                .NumPumpParams(InOutFlag) = mvarParentVRData.NumPumpParams(InOutFlag)
                For row = 1 To .NumPumpParams(InOutFlag)
                    .PumpParameters(InOutFlag, row) = mvarParentVRData.PumpParameters(InOutFlag, row)
                    .PumpUnits(InOutFlag, row) = mvarParentVRData.PumpUnits(InOutFlag, row)
                Next row
                For row = .NumPumpParams(InOutFlag) + 1 To 55
                    .PumpParameters(InOutFlag, row) = 0
                    .PumpUnits(InOutFlag, row) = "None"
                Next row
                .NumValveParams(InOutFlag) = mvarParentVRData.NumValveParams(InOutFlag)
                For row = 1 To .NumValveParams(InOutFlag)
                    .ValveParameters(InOutFlag, row) = mvarParentVRData.ValveParameters(InOutFlag, row)
                    .ValveUnits(InOutFlag, row) = mvarParentVRData.ValveUnits(InOutFlag, row)
                Next row
                For row = .NumValveParams(InOutFlag) + 1 To 26
                    .ValveParameters(InOutFlag, row) = 0
                    .ValveUnits(InOutFlag, row) = "None"
                Next row
                .NumReservoirParams(InOutFlag) = mvarParentVRData.NumReservoirParams(InOutFlag)
                For row = 1 To .NumReservoirParams(InOutFlag)
                    .ReservoirParameters(InOutFlag, row) = mvarParentVRData.ReservoirParameters(InOutFlag, row)
                    .ReservoirUnits(InOutFlag, row) = mvarParentVRData.ReservoirUnits(InOutFlag, row)
                Next row
                For row = .NumReservoirParams(InOutFlag) + 1 To 16
                    .ReservoirParameters(InOutFlag, row) = 0
                    .ReservoirUnits(InOutFlag, row) = "None"
                Next row
            End If

            'Common Options

            If CopyLevel = 3 Or CopyLevel = 0 Then
                .ShowTitle = mvarParentVRData.ShowTitle
                .ShowFilename = mvarParentVRData.ShowFilename
                .ShowScenarioName = mvarParentVRData.ShowScenarioName
                .ShowComment = mvarParentVRData.ShowComment
                .ShowUnits = mvarParentVRData.ShowUnits
                .ShowOnFirstPipe = mvarParentVRData.ShowOnFirstPipe
                .VRTitleX = mvarParentVRData.VRTitleX
                .VRTitleY = mvarParentVRData.VRTitleY
                .VRLegendX = mvarParentVRData.VRLegendX
                .VRLegendY = mvarParentVRData.VRLegendY
                .Font = mvarParentVRData.Font
                .TitleFont = mvarParentVRData.TitleFont
                .LegendFont = mvarParentVRData.LegendFont
                .UseClosedSymbols = mvarParentVRData.UseClosedSymbols
                .UseClosedStyle = mvarParentVRData.UseClosedStyle
                .ShowWkspcSymbols = mvarParentVRData.ShowWkspcSymbols
                .VRShowLinkedPipes = mvarParentVRData.VRShowLinkedPipes
                .Digits = mvarParentVRData.Digits
                .ShowBackgroundPicture = mvarParentVRData.ShowBackgroundPicture
                .ShowGrid = mvarParentVRData.ShowGrid
                .AutoRefresh = mvarParentVRData.AutoRefresh
            End If

            'Pipe settings are stored in the .dtl. We are going to cycle through the pipes and get the setting for
            'each item.

            If CopyLevel = 4 Or CopyLevel = 0 Then

                'Cycle through all the pipes.

                For CurrentPipeData = 1 To MaxPipeIndex

                    'For each one, get the DTL info for the corresponding pipe

                    ParentArrayIndex = ScenarioMgr.FindParentArrayIndex(2, PipeObj(CurrentPipeData).Number)

                    'The return value lets you know that the current pipe has a corresponding parent pipe, and so the data was passed back.

                    If ParentArrayIndex > 0 Then
                        ' ReturnErrorMsg is what ParseData reads next, so here it carries the
                        ' parent pipe's stored data.
                        Call ScenarioMgr.GetParentPipeInfo(ParentArrayIndex, ChildArrayIndex, ReturnErrorMsg)
                        ' PipeObj(0) serves as a scratch pipe, since the loops here start at 1. It
                        ' is rebuilt on every pass so that no value parsed for an earlier pipe
                        ' carries into this one, and it is left holding the last parent pipe
                        ' parsed.
                        PipeObj(0) = Nothing
                        PipeObj(0) = New Pipe_Cls
                        ' Only ShowOnVR is taken from the parsed parent pipe. Every other parsed
                        ' field is thrown away with the scratch object.
                        PipeObj(0).ParseData(ReturnErrorMsg, appNumbers.appNumberCurrent, 0)
                        PipeObj(CurrentPipeData).ShowOnVR = PipeObj(0).ShowOnVR
                    End If

                Next CurrentPipeData

            End If

            'Junction settings are stored in the .dtl. We are going to cycle through the junctions and get the setting for
            'each item.

            If CopyLevel = 5 Or CopyLevel = 0 Then

                'Cycle through all the junctions.

                For CurrentJctData = 1 To MaxJctIndex

                    'For each one, get the DTL info for the corresponding junction

                    ParentArrayIndex = ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctData).Number)

                    'The return value lets you know that the current junction has a corresponding parent junction, and so the data was passed back.

                    If ParentArrayIndex > 0 Then
                        Call ScenarioMgr.GetParentJctInfo(ParentArrayIndex, ChildArrayIndex, ReturnErrorMsg)
                        ' AllJctTypeObj is shared scratch state. It must be switched to this child
                        ' junction's type before ParseData, so the parent record is read as the
                        ' child's junction type.
                        Call AllJctTypeObj.SetInternalToJctType(JctObj(CurrentJctData).JctType, True)
                        ' Only ShowOnVR is taken from the parse. The scratch object keeps the last
                        ' junction parsed afterwards.
                        Call AllJctTypeObj.ParseData(ReturnErrorMsg, True, appNumbers.appNumberCurrent, 0, -1)
                        JctObj(CurrentJctData).ShowOnVR = AllJctTypeObj.ShowOnVR
                    End If

                Next CurrentJctData

            End If

            'Color Map

            If CopyLevel = 6 Or CopyLevel = 0 Then

                ' The options are copied whole, while the map fields below are copied only for
                ' InOutFlag.
                .VRColorMapOptions = mvarParentVRData.VRColorMapOptions

                .VRColorMaps(InOutFlag) = mvarParentVRData.VRColorMaps(InOutFlag)
                .VRColorMapParam(InOutFlag) = mvarParentVRData.VRColorMapParam(InOutFlag)
                .VRColorMapUnits(InOutFlag) = mvarParentVRData.VRColorMapUnits(InOutFlag)
                .VRColorMapAbs(InOutFlag) = mvarParentVRData.VRColorMapAbs(InOutFlag)

                ' The size is the largest count over all three slots 0 to 2, not just InOutFlag,
                ' so the ReDim Preserve below cannot cut off the colors of the other slots. For
                ' counts of 3, 7 and 0 it is 7.
                maxColors = CInt(Maximum(.VRColorMaps(0), .VRColorMaps(1)))
                maxColors = CInt(Maximum(maxColors, .VRColorMaps(2)))

                'we must redimension these arrays to hold at least one color
                If maxColors < 1 Then
                    ' With every count at zero the arrays still get one column, so indexing (x, 1)
                    ' elsewhere stays in range.
                    maxColors = 1
                End If

                'dimension arrays
                ReDim Preserve .VRColorMapValue(2, maxColors)
                ' ReDim Preserve can only change the last bound, so the first dimension stays at 2
                ' and InOutFlag must be 0, 1 or 2. Columns above maxColors are dropped and new
                ' ones start empty.
                ReDim Preserve .VRColorMapOper(2, maxColors)
                ReDim Preserve .VRColorMapColor(2, maxColors)

                ' Rows above the copied count keep whatever they held before. Unlike the parameter
                ' tables, they are not cleared.
                For row = 1 To .VRColorMaps(InOutFlag)
                    .VRColorMapValue(InOutFlag, row) = mvarParentVRData.VRColorMapValue(InOutFlag, row)
                    .VRColorMapOper(InOutFlag, row) = mvarParentVRData.VRColorMapOper(InOutFlag, row)
                    .VRColorMapColor(InOutFlag, row) = mvarParentVRData.VRColorMapColor(InOutFlag, row)
                Next row

            End If

            'Label detail.

            If CopyLevel = 7 Or CopyLevel = 0 Then

                'Cycle through all the pipes.

                For CurrentPipeData = 1 To MaxPipeIndex

                    'For each one, get the DTL info for the corresponding pipe

                    ParentArrayIndex = ScenarioMgr.FindParentArrayIndex(2, PipeObj(CurrentPipeData).Number)

                    'The return value lets you know that the current pipe has a corresponding parent pipe, and so the coordinate data was passed back.

                    If ParentArrayIndex > 0 Then
                        ' Same scratch-pipe pattern as the ShowOnVR loop, but only the label
                        ' coordinates are kept.
                        Call ScenarioMgr.GetParentPipeInfo(ParentArrayIndex, ChildArrayIndex, ReturnErrorMsg)
                        PipeObj(0) = Nothing
                        PipeObj(0) = New Pipe_Cls
                        PipeObj(0).ParseData(ReturnErrorMsg, appNumbers.appNumberCurrent, 0)
                        PipeObj(CurrentPipeData).VRLabelX = PipeObj(0).VRLabelX
                        PipeObj(CurrentPipeData).VRLabelY = PipeObj(0).VRLabelY
                    End If

                Next CurrentPipeData

                'Cycle through all the junctions.

                For CurrentJctData = 1 To MaxJctIndex

                    'For each one, get the DTL info for the corresponding junction

                    ParentArrayIndex = ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctData).Number)

                    'The return value lets you know that the current junction has a corresponding parent junction, and so the coordinate data was passed back.

                    If ParentArrayIndex > 0 Then
                        Call ScenarioMgr.GetParentJctInfo(ParentArrayIndex, ChildArrayIndex, ReturnErrorMsg)
                        ' The type must be set before the parse for the same reason as in the
                        ' ShowOnVR loop.
                        Call AllJctTypeObj.SetInternalToJctType(JctObj(CurrentJctData).JctType, True)
                        Call AllJctTypeObj.ParseData(ReturnErrorMsg, True, appNumbers.appNumberCurrent, 0, -1)
                        JctObj(CurrentJctData).VRLabelX = AllJctTypeObj.VRLabelX
                        JctObj(CurrentJctData).VRLabelY = AllJctTypeObj.VRLabelY
                    End If

                Next CurrentJctData

            End If

            'Time based animation.

            If CopyLevel = 8 Or CopyLevel = 0 Then

                .AnimateOn = mvarParentVRData.AnimateOn

                .AnimateDataType = mvarParentVRData.AnimateDataType
                .AnimateParameter = mvarParentVRData.AnimateParameter
                .AnimateParameterUnits = mvarParentVRData.AnimateParameterUnits
                .AnimateScaleMax = mvarParentVRData.AnimateScaleMax
                .AnimateScaleMin = mvarParentVRData.AnimateScaleMin
                .AnimateShowSmoothColors = mvarParentVRData.AnimateShowSmoothColors
                .AnimateShowBorders = mvarParentVRData.AnimateShowBorders
                .AnimatePipeThickness = mvarParentVRData.AnimatePipeThickness
                ' Clearing and refilling keeps the child's own list instance instead of pointing
                ' it at the parent's list.
                .AnimatePipeTagsDisabled.Clear()
                .AnimatePipeTagsDisabled.AddRange(mvarParentVRData.AnimatePipeTagsDisabled.ToArray())
                .AnimateLabelTimeLocation = mvarParentVRData.AnimateLabelTimeLocation
                .AnimateLabelScaleLocation = mvarParentVRData.AnimateLabelScaleLocation
                .AnimateAutoScale = mvarParentVRData.AnimateAutoScale
                .AnimateJunctionSize = mvarParentVRData.AnimateJunctionSize
                .AnimateJunctionLines = mvarParentVRData.AnimateJunctionLines
                ' The background color goes with the animation section, so it is not copied by the
                ' common options level.
                .VRBackColor = mvarParentVRData.VRBackColor

            End If

        End With

    End Sub

    ''' <summary>
    ''' Copies the system property sections picked by CopyLevel, one dialog tab each or ALL. The
    ''' second overload does the same work, so changes to the copied fields must be made in both.
    ''' </summary>
    Friend Sub SetSysPropsSameAsParent_Fathom(ByRef CopyLevel As SysPropSameAsParentSection)

        'Performs a partial copying of the parent's SystemProperties to the child.
        'This method aligns with the fathom system properties dialog. There are four tabs that are enabled/disabled based on
        'whether the scenario being edited is same as parent or not.
        'This shared routine just handles it based on the flags set on the Scenario class maintained by ScenarioMgr. The
        'sub/function ScenarioMgr.FindParentScenarioIndex(ByVal KeyOnScenarioName As String) will first check to see if the scenario has a parent
        'based on loading from DTL. If not, a search for the parent by scenario name is performed from the Scenario name. This
        'finds scenario by Numbering conventions.

        '***************************** Fluid tab implied data
        'Fluid
        'Temperature
        'Temperature Units
        'Pressure
        'Pressure Units
        'Density
        'Density Units
        'Viscosity
        'Viscosity Units
        'Bulk Modulus
        'Bulk Modulus Units
        'Vapor Pressure
        'Vapor Pressure Units
        'Fraction Units Type is a unique field that only applies to mixtures.
        'Slurry to follow
        '************************* End of Fluid tab implied data

        '**************************** Viscosity tab implied data
        'Viscosity
        '**************************** End of Viscosity tab implied data.

        '**************************** Laminar and non-Newtonian Corrections tab implied data.
        'KCorrectForNonNewtonian
        'CorrectForNonnewtonian_LaminarData
        'CorrectForNonnewtonian_CrittendenData
        'UseATKFInTurbulent
        'ATKHMethod
        'Alternative Loss Correction Method - dead property
        '**************************** End of Laminar and non-Newtonian Corrections tab implied data

        '**************************** Heat Transfer and Compressiblity Settings tab.
        'VariableProperties
        'ConstantDensity
        '**************************** End of Heat Transfer and Compressiblity Settings tab.

        If EXE_Mode Then On Error Resume Next

        With SystemData

            'Fluid Tab stuff

            If CopyLevel = SysPropSameAsParentSection.Fluid Or CopyLevel = SysPropSameAsParentSection.ALL Then
                ' A new Fluid is filled from the parent's fluid, so the child does not share the
                ' parent's instance.
                .ProjectFluid(1) = Nothing
                .ProjectFluid(1) = New Fluid
                .ProjectFluid(1).CopyMeFromFluidData(mvarParentSysProps.ProjectFluid(1), False, False, False)

                .Temperature = mvarParentSysProps.Temperature
                .TemperatureUnits = mvarParentSysProps.TemperatureUnits
                .Pressure = mvarParentSysProps.Pressure
                .PressureUnits = mvarParentSysProps.PressureUnits
                .Density = mvarParentSysProps.Density
                .DensityUnits = mvarParentSysProps.DensityUnits
                .Viscosity = mvarParentSysProps.Viscosity
                .ViscosityUnits = mvarParentSysProps.ViscosityUnits
                .BulkModulus = mvarParentSysProps.BulkModulus
                .BulkModulusUnits = mvarParentSysProps.BulkModulusUnits
                .VaporPressure = mvarParentSysProps.VaporPressure
                .VaporPressureUnits = mvarParentSysProps.VaporPressureUnits
                .FractionUnitsType = mvarParentSysProps.FractionUnitsType

                'Interpolation Accuracy is a project wide setting
                .InterpolationAccuracy = mvarParentSysProps.InterpolationAccuracy

                .ChempakPhase = mvarParentSysProps.ChempakPhase

                .SlurryType = mvarParentSysProps.SlurryType
                .SlurryCalcMethod = mvarParentSysProps.SlurryCalcMethod

            End If

            'Viscosity Tab stuff
            If CopyLevel = SysPropSameAsParentSection.Viscosity Or CopyLevel = SysPropSameAsParentSection.ALL Then
                ' A new model is filled from the parent's model, so the child does not share the
                ' parent's instance.
                .ViscosityData = Nothing
                .ViscosityData = New ViscosityModel
                .ViscosityData.CopyMeFrom(mvarParentSysProps.ViscosityData)
            End If

            'Laminar and Non-Newtonian Corrections
            If CopyLevel = SysPropSameAsParentSection.LaminarNonNewtonianCorrections Or CopyLevel = SysPropSameAsParentSection.ALL Then

                .KCorrectForNonnewtonian = mvarParentSysProps.KCorrectForNonnewtonian
                .KCorrectForNonnewtonianMethod = mvarParentSysProps.KCorrectForNonnewtonianMethod
                .KCorrectForNonnewtonianJctsUsed = mvarParentSysProps.KCorrectForNonnewtonianJctsUsed
                .UseATKFInTurbulent = mvarParentSysProps.UseATKFInTurbulent
                .ATKFMethod = mvarParentSysProps.ATKFMethod
                .AltLossFactorMethod_DEAD = mvarParentSysProps.AltLossFactorMethod_DEAD
                .KCorrectForNonnewtonianApplied = mvarParentSysProps.KCorrectForNonnewtonianApplied
            End If

            'Heat Transfer and Compressibility Settings
            If CopyLevel = SysPropSameAsParentSection.HeatTransfer Or CopyLevel = SysPropSameAsParentSection.ALL Then
                .VariableProperties = mvarParentSysProps.VariableProperties
                .ConstantDensity = mvarParentSysProps.ConstantDensity
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same copy as the overload above, followed by a sync of the analysis setup fluid data.
    ''' </summary>
    Friend Sub SetSysPropsSameAsParent_Fathom(ByRef CopyLevel As SysPropSameAsParentSection, ByRef AnalysisSetup_FluidData As AnalysisSetup.FluidPropertiesData)

        'Performs a partial copying of the parent's SystemProperties to the child.
        'This method aligns with the fathom system properties dialog. There are four tabs that are enabled/disabled based on
        'whether the scenario being edited is same as parent or not.
        'This shared routine just handles it based on the flags set on the Scenario class maintained by ScenarioMgr. The
        'sub/function ScenarioMgr.FindParentScenarioIndex(ByVal KeyOnScenarioName As String) will first check to see if the scenario has a parent
        'based on loading from DTL. If not, a search for the parent by scenario name is performed from the Scenario name. This
        'finds scenario by Numbering conventions.

        '***************************** Fluid tab implied data
        'Fluid
        'Temperature
        'Temperature Units
        'Pressure
        'Pressure Units
        'Density
        'Density Units
        'Viscosity
        'Viscosity Units
        'Bulk Modulus
        'Bulk Modulus Units
        'Vapor Pressure
        'Vapor Pressure Units
        'Fraction Units Type is a unique field that only applies to mixtures.
        'Slurry to follow
        '************************* End of Fluid tab implied data

        '**************************** Viscosity tab implied data
        'Viscosity
        '**************************** End of Viscosity tab implied data.

        '**************************** Laminar and non-Newtonian Corrections tab implied data.
        'KCorrectForNonNewtonian
        'CorrectForNonnewtonian_LaminarData
        'CorrectForNonnewtonian_CrittendenData
        'UseATKFInTurbulent
        'ATKHMethod
        'Alternative Loss Correction Method - dead property
        '**************************** End of Laminar and non-Newtonian Corrections tab implied data

        '**************************** Heat Transfer and Compressiblity Settings tab.
        'VariableProperties
        'ConstantDensity
        '**************************** End of Heat Transfer and Compressiblity Settings tab.

        If EXE_Mode Then On Error Resume Next

        With SystemData

            'Fluid Tab stuff

            If CopyLevel = SysPropSameAsParentSection.Fluid Or CopyLevel = SysPropSameAsParentSection.ALL Then
                .ProjectFluid(1) = Nothing
                .ProjectFluid(1) = New Fluid
                .ProjectFluid(1).CopyMeFromFluidData(mvarParentSysProps.ProjectFluid(1), False, False, False)

                .Temperature = mvarParentSysProps.Temperature
                .TemperatureUnits = mvarParentSysProps.TemperatureUnits
                .Pressure = mvarParentSysProps.Pressure
                .PressureUnits = mvarParentSysProps.PressureUnits
                .Density = mvarParentSysProps.Density
                .DensityUnits = mvarParentSysProps.DensityUnits
                .Viscosity = mvarParentSysProps.Viscosity
                .ViscosityUnits = mvarParentSysProps.ViscosityUnits
                .BulkModulus = mvarParentSysProps.BulkModulus
                .BulkModulusUnits = mvarParentSysProps.BulkModulusUnits
                .VaporPressure = mvarParentSysProps.VaporPressure
                .VaporPressureUnits = mvarParentSysProps.VaporPressureUnits
                .FractionUnitsType = mvarParentSysProps.FractionUnitsType

                'Interpolation Accuracy is a project wide setting
                .InterpolationAccuracy = mvarParentSysProps.InterpolationAccuracy

                .ChempakPhase = mvarParentSysProps.ChempakPhase

                .SlurryType = mvarParentSysProps.SlurryType
                .SlurryCalcMethod = mvarParentSysProps.SlurryCalcMethod

            End If

            'Viscosity Tab stuff
            If CopyLevel = SysPropSameAsParentSection.Viscosity Or CopyLevel = SysPropSameAsParentSection.ALL Then
                .ViscosityData = Nothing
                .ViscosityData = New ViscosityModel
                .ViscosityData.CopyMeFrom(mvarParentSysProps.ViscosityData)
            End If

            'Laminar and Non-Newtonian Corrections
            If CopyLevel = SysPropSameAsParentSection.LaminarNonNewtonianCorrections Or CopyLevel = SysPropSameAsParentSection.ALL Then

                .KCorrectForNonnewtonian = mvarParentSysProps.KCorrectForNonnewtonian
                .KCorrectForNonnewtonianMethod = mvarParentSysProps.KCorrectForNonnewtonianMethod
                .KCorrectForNonnewtonianJctsUsed = mvarParentSysProps.KCorrectForNonnewtonianJctsUsed
                .UseATKFInTurbulent = mvarParentSysProps.UseATKFInTurbulent
                .ATKFMethod = mvarParentSysProps.ATKFMethod
                .AltLossFactorMethod_DEAD = mvarParentSysProps.AltLossFactorMethod_DEAD
                .KCorrectForNonnewtonianApplied = mvarParentSysProps.KCorrectForNonnewtonianApplied
            End If

            'Heat Transfer and Compressibility Settings
            If CopyLevel = SysPropSameAsParentSection.HeatTransfer Or CopyLevel = SysPropSameAsParentSection.ALL Then
                .VariableProperties = mvarParentSysProps.VariableProperties
                .ConstantDensity = mvarParentSysProps.ConstantDensity
            End If

            ' This runs on every call, after whichever sections were copied and even when
            ' CopyLevel matched none.
            AnalysisSetup_FluidData.SyncInternalData()

        End With

    End Sub

    ''' <summary>
    ''' Copies every environmental field, with no section choice. The pressure and gravity tables
    ''' are filled in place through CopyMeFrom rather than replaced, so the child's table objects
    ''' must already exist.
    ''' </summary>
    Friend Sub SetEnvironmentalPropertiesSameAsParent_Fathom()

        'Performs a partial copying of the parent's SystemProperties to the child.
        'This method aligns with the fathom system properties dialog. There are four tabs that are enabled/disabled based on
        'whether the scenario being edited is same as parent or not.
        'This shared routine just handles it based on the flags set on the Scenario class maintained by ScenarioMgr. The
        'sub/function ScenarioMgr.FindParentScenarioIndex(ByVal KeyOnScenarioName As String) will first check to see if the scenario has a parent
        'based on loading from DTL. If not, a search for the parent by scenario name is performed from the Scenario name. This
        'finds scenario by Numbering conventions.

        'Environmental Properties Tab
        '***************************** Environmental Properties Tab implied fields.
        'PAmbientPSIA
        'AmbientPressure
        'AmbientPressureUnits
        'AmbientPressureTable
        'AmbientPressureVariation
        'AmbientPressSubZeroDensity
        'AmbientPressSubZeroDensityUnits
        'AmbientPressSubZeroDenity_Lbm_p_ft3
        'Gravity
        'VariableGExists
        'VariableGTable
        'ReTransLam
        'ReTransTurb
        'GammaAccuracy
        'SonicSpeedAccuracy
        'AccelerationSource
        'STPTemperature
        'STPTemperatureUnits
        'STPPressure
        'STPPressureUnits

        If EXE_Mode Then On Error Resume Next

        With SystemData
            .AmbientPressure = mvarParentSysProps.AmbientPressure
            .AmbientPressureUnits = mvarParentSysProps.AmbientPressureUnits
            ' The PSIA value is copied as stored, not worked out from AmbientPressure and its
            ' units, so both stay as the parent had them.
            .PAmbientPSIA = mvarParentSysProps.PAmbientPSIA
            .AmbientPressureVariation = mvarParentSysProps.AmbientPressureVariation
            .AmbientPressSubZeroDensity = mvarParentSysProps.AmbientPressSubZeroDensity
            .AmbientPressSubZeroDensityUnits = mvarParentSysProps.AmbientPressSubZeroDensityUnits
            .AmbientPressureTable.CopyMeFrom(mvarParentSysProps.AmbientPressureTable)
            ' The sub-zero density is also copied in its stored fixed-unit form next to the value
            ' and units above.
            .AmbientPressSubZeroDenity_Lbm_p_ft3 = mvarParentSysProps.AmbientPressSubZeroDenity_Lbm_p_ft3
            .Gravity = mvarParentSysProps.Gravity
            .VariableGExists = mvarParentSysProps.VariableGExists
            .VariableGTable.CopyMeFrom(mvarParentSysProps.VariableGTable)
            .ReTransLam = mvarParentSysProps.ReTransLam
            .ReTransTurb = mvarParentSysProps.ReTransTurb
            .GammaAccuracy = mvarParentSysProps.GammaAccuracy
            .SonicSpeedAccuracy = mvarParentSysProps.SonicSpeedAccuracy
            .AccelerationSource = mvarParentSysProps.AccelerationSource

            .STPTemperature = mvarParentSysProps.STPTemperature
            .STPTemperatureUnits = mvarParentSysProps.STPTemperatureUnits
            .STPPressure = mvarParentSysProps.STPPressure
            .STPPressureUnits = mvarParentSysProps.STPPressureUnits
        End With

    End Sub

End Class
