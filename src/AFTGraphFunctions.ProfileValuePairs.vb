' Computes one point of a pipe profile for a given section and returns a pair: the main value,
' plus a separate down value that is filled only when a cavitation model splits flow into up and
' down fields (otherwise it is NaN). In a steady-state analysis, end-section values come from the
' live pipe objects through GetPipeOutputVars or from TransOutFile. Interior sections are
' interpolated along cumulative length between the inlet and outlet values, and mass flows also
' get an elevation correction. In a transient analysis, ValueType selects max/min summaries over
' time, start-time values, a frame of the output file, or the live solver arrays. Offset and
' Factor are applied at the end, unless a branch has already applied them.
Imports DevExpress.XtraCharts
Imports ImpulseGo
Imports CodeBase.GlobalDeclarations.transFilePipeEnum

Partial Module AFTGraphFunctions

#Region "   GET METHODS"

    ''' <summary>
    ''' Item1 is the scaled main value and Item2 the scaled down value. Most branches read end-point
    ''' outputs through PipeProfileParameters, so ParamID must index a valid entry there. TimeStep
    ''' defaults to -1; the steady path maps that to frame 0.
    ''' </summary>
    Private Function GetProfileParamValuePair _
         (ValueType As paramValEnum, ParamID As transFilePipeEnum, Offset As Single, Factor As Single,
          FilePipeIndex As Integer, PipeIndex As Integer, PipeTag As Integer, PipeSection As Integer, NumPipeSections As Integer,
          isCurrentScenario As Boolean, Optional TimeStep As Integer = -1) As Tuple(Of Single, Single)
        '------------------------------------------------------------------------------------------
        'returns the value of flow parameter (ParamID) to be displayed in a profile
        ' - valid time values are 0 to number of user-requested time points at which output is
        '    available. Each output frame is an element of the GraphProfileStruct time array.
        '    Today the programmer is asked to pass in the index into this array rather than the
        '    actual request time.
        '------------------------------------------------------------------------------------------
        Dim pDn As Single = Single.NaN  'down surge pressure
        ' Starts at 0, so any Select case that assigns nothing still returns Offset after the
        ' final scaling, unless the special-value check turns it into NaN.
        Dim pVal As Single
        ' Set to False by a branch that has already applied Offset and Factor itself, so the final
        ' block does not scale the value twice.
        Dim UpAndDown As Boolean = True

        'get pipe value
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            'STEADY STATE PLOT
            'stagnation pressure = static pressure for newly defined pipes not yet solved --
            'therefore, use GlobalDeclaration.PipeObj for both current and 'transient steady state' scenarios
            'if user looks at such pipes' values in the grid the same way
            'otherwise intermediate values (non-endpoint values) will not be displayed in a steady-state profile
            'if they were immediately defined since 'elevation' property is always 0
            Dim IsExtendedParam As Boolean = True
            ' This parameter is answered with the section's elevation and returns early. That
            ' skips the special-value check and the final scaling block, so Offset and Factor are
            ' applied right here.
            If ParamID = transFilePipeEnum.transFilePipePressureStag Then
                If isCurrentScenario = False Then
                    ' A non-current scenario takes the section elevation saved in the output file;
                    ' the current scenario reads it from the live PipeObj instead.
                    pVal = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputSegElevs, PipeSection)
                Else
                    pVal = PipeObj(PipeIndex).LengthSegmentEndElevFeet(PipeSection)
                End If
                'must compute here since not saved in output file
                Return Tuple.Create(Offset + Factor * pVal, Single.NaN)
                'pipe elevation treated special here and in calling sub
            Else
                ' Parameters listed here have separate inlet and outlet outputs and can be
                ' interpolated. Any other parameter stays "extended" and is read through the inlet
                ' output type for every section.
                Select Case ParamID
                    Case transFilePipePressureStag, transFilePipeEGL, transFilePipeMassFlow,
                transFilePipeMassFlowDown, transFilePipeMassFlowUp, transFilePipeVelocityUp, transFilePipeVolFlowUp,
                transFilePipeVelocityDown
                        ' A non-extended parameter at an interior section reaches the
                        ' interpolation branch below.
                        IsExtendedParam = False
                End Select
            End If
            ' -1 means no time was requested, so the first output frame is read.
            If TimeStep = -1 Then  'no time
                TimeStep = 0
            End If

            ' Section 0 uses the inlet output type. Extended parameters also come through here
            ' whatever the section, which keeps them out of the end/interior split.
            If PipeSection = 0 Or IsExtendedParam = True Then
                'for end locations, identical values for up and down directions, avoids warning
                'must use 'extended' parameters for other sections
                Dim PipeOutputType As Integer = PipeProfileParameters(CInt(ParamID)).InletPipeOutputType
                ' Only a current-scenario steady-state request asks GetPipeOutputVars. Every other
                ' combination reads the saved output file.
                If (ValueType = paramValEnum.paramValSteadyState) And (isCurrentScenario = True) Then
                    ' Declaring the bound as PipeIndex gives indices 0..PipeIndex, so the helper
                    ' can write this pipe's slot and it can be read back at PipeIndex.
                    Dim pData(PipeIndex) As Double
                    Dim PointPropName As String = ""
                    Dim SpecialFlag1 As Boolean = False
                    Dim SpecialFlag2 As Boolean = False

                    ' Fills pData for the requested output type; only this pipe's element is used.
                    GetPipeOutputVars(pData, PipeOutputType, PointPropName, PipeIndex, SpecialFlag1, SpecialFlag2, TimeStep, UseOutputFileOnly)
                    pVal = pData(PipeIndex)
                Else
                    ' The fourth argument is fixed at 0 and the frame comes from TimeStep, which
                    ' is already at least 0 here.
                    pVal = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, PipeOutputType, 0, TimeStep)
                End If

            ElseIf PipeSection = NumPipeSections Then
                'for end locations, identical values for up and down directions
                Dim PipeOutputType As Integer = PipeProfileParameters(CInt(ParamID)).OutletPipeOutputType
                ' Same source choice as for the inlet end, but using the outlet output type for
                ' the last section (PipeSection = NumPipeSections).
                If (ValueType = paramValEnum.paramValSteadyState) And (isCurrentScenario = True) Then
                    Dim pData(PipeIndex) As Double
                    Dim PointPropName As String = ""
                    Dim SpecialFlag1 As Boolean = False
                    Dim SpecialFlag2 As Boolean = False

                    ' Both flags start False, so passing them in the reverse order from the inlet
                    ' call changes nothing on entry.
                    GetPipeOutputVars(pData, PipeOutputType, PointPropName, PipeIndex, SpecialFlag2, SpecialFlag1, TimeStep, UseOutputFileOnly)
                    pVal = pData(PipeIndex)
                Else
                    pVal = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, PipeOutputType, 0, TimeStep)
                End If

            Else
                'compute value from two end points
                Dim dValUp As Double    'up surge pressure
                Dim dValDn As Double    'down surge pressure
                ' Both end output types are needed because interior values are built from the
                ' inlet (down field) and outlet (up field) readings.
                Dim InletPipeOutputType As Integer = PipeProfileParameters(CType(ParamID, Integer)).InletPipeOutputType
                Dim OutletPipeOutputType As Integer = PipeProfileParameters(CType(ParamID, Integer)).OutletPipeOutputType
                ' Pressures, HGL, EGL, VolFlowUp, MassFlowDown and the up and down velocities get
                ' plain interpolation, and the mass flows get interpolation plus an elevation
                ' correction. Any other parameter jumps to PipeSecFinish with pVal still 0.
                Select Case ParamID
                    Case transFilePipePressureStag, transFilePipePressureStatic, transFilePipeHGL, transFilePipeVolFlowUp, transFilePipeEGL,
                         transFilePipeMassFlowDown, transFilePipeVelocityUp, transFilePipeVelocityDown
                    'pOK
                    Case transFilePipeMassFlow, transFilePipeMassFlowUp
                        'pOK -- make sure special value is taken into account
                        GoTo PipeSecElevCorrect
                    Case Else
                        GoTo PipeSecFinish
                End Select

                ' Reads both ends from the same source rule as the end sections, so the pair
                ' always comes from one data set.
                If (ValueType = paramValEnum.paramValSteadyState) And (isCurrentScenario = True) Then
                    Dim pData(PipeIndex) As Double
                    Dim PointPropName As String = ""
                    Dim SpecialFlag1 As Boolean = False
                    Dim SpecialFlag2 As Boolean = False

                    GetPipeOutputVars(pData, InletPipeOutputType, PointPropName, PipeIndex, SpecialFlag1, SpecialFlag2, TimeStep, UseOutputFileOnly)
                    ' The inlet reading becomes the value at length 0 for the interpolation below.
                    dValDn = pData(PipeIndex)   'down surge field
                    ' ReDim clears the array and the name and flags are reset, so the outlet call
                    ' does not see values left by the inlet call.
                    ReDim pData(PipeIndex)
                    PointPropName = ""
                    SpecialFlag1 = False
                    SpecialFlag2 = False
                    GetPipeOutputVars(pData, OutletPipeOutputType, PointPropName, PipeIndex, SpecialFlag2, SpecialFlag1, TimeStep, UseOutputFileOnly)
                    ' The outlet reading becomes the value at full pipe length.
                    dValUp = pData(PipeIndex)   'up surge field
                Else
                    dValDn = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, InletPipeOutputType, 0, TimeStep)
                    dValUp = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, OutletPipeOutputType, 0, TimeStep)

                End If
                ' A past scenario takes its lengths from the output file; the current scenario
                ' uses the live PipeObj lengths, so geometry matches the data source.
                If isCurrentScenario = False Then
                    Dim pTotalLength As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)
                    Dim pLengthCum As Single = TransOutFile.GetPipeCumLengthToSeg(FilePipeIndex, PipeSection)
                    ' Maps cumulative length on the range 0..total length onto dValDn..dValUp. For
                    ' a 100 ft pipe, the section at 25 ft lies a quarter of the way from the inlet
                    ' value toward the outlet value.
                    pVal = Interpolate_Y(pLengthCum, 0.0, pTotalLength, CSng(dValDn), CSng(dValUp))
                Else
                    'interpolate for k-th slot
                    With PipeObj(PipeIndex)
                        pVal = Interpolate_Y(.LengthCumulative(PipeSection), 0, .LengthTotalFeet, CSng(dValDn), CSng(dValUp))
                    End With

                End If
                ' Skips the elevation-corrected block, which only the mass-flow parameters reach.
                GoTo PipeSecFinish

' Reached only by the jump for transFilePipeMassFlow and transFilePipeMassFlowUp. It reads both
' ends in the same way as the plain interpolation.
PipeSecElevCorrect:
                If (ValueType = paramValEnum.paramValSteadyState) And (isCurrentScenario = True) Then
                    Dim pData(PipeIndex) As Double
                    Dim PointPropName As String = ""
                    Dim SpecialFlag1 As Boolean = False
                    Dim SpecialFlag2 As Boolean = False

                    GetPipeOutputVars(pData, InletPipeOutputType, PointPropName, PipeIndex, SpecialFlag1, SpecialFlag2, TimeStep, UseOutputFileOnly)
                    dValDn = pData(PipeIndex)   'down surge field
                    ReDim pData(PipeIndex)
                    PointPropName = ""
                    SpecialFlag1 = False
                    SpecialFlag2 = False
                    GetPipeOutputVars(pData, OutletPipeOutputType, PointPropName, PipeIndex, SpecialFlag2, SpecialFlag1, TimeStep, UseOutputFileOnly)
                    dValUp = pData(PipeIndex)   'up surge field
                Else
                    dValDn = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, InletPipeOutputType, 0, TimeStep)
                    dValUp = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, OutletPipeOutputType, 0, TimeStep)
                End If
                'interpolate, then correct for segment elevation relative to straight line between pipe ends
                If isCurrentScenario = False Then
                    Dim pTotalLength As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)
                    Dim pLengthCum As Single = TransOutFile.GetPipeCumLengthToSeg(FilePipeIndex, PipeSection)
                    ' First the plain length interpolation, as for other parameters.
                    Dim pInterp As Single = Interpolate_Y(pLengthCum, 0.0, pTotalLength, CSng(dValDn), CSng(dValUp))
                    Dim zBegin As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputBeginElevFeet, 0)
                    Dim zEnd As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputEndElevFeet, 0)
                    ' zLine is the elevation on the straight line between the pipe ends at this
                    ' section's length, which is what the plain interpolation implicitly assumes.
                    Dim zLine As Single = Interpolate_Y(pLengthCum, 0.0, pTotalLength, zBegin, zEnd)
                    Dim zSeg As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputSegElevs, PipeSection)
                    Dim pHToP As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputHtoP, 0)
                    ' Adds the gap between that line and the real section elevation, converted by
                    ' HToP. With zLine 20, zSeg 15 and HToP 0.4, the value rises by 2.0.
                    pVal = pInterp + (zLine - zSeg) * pHToP
                Else
                    With PipeObj(PipeIndex)
                        Dim pInterp = Interpolate_Y(.LengthCumulative(PipeSection), 0, .LengthTotalFeet, CSng(dValDn), CSng(dValUp))
                        ' The index 1 and 2 elevations act as the begin and end elevations,
                        ' matching zBegin and zEnd in the file branch above.
                        Dim zLine As Single = Interpolate_Y(.LengthCumulative(PipeSection), 0, .LengthTotalFeet, .PipeElevationFeet(1), .PipeElevationFeet(2))
                        Dim zSeg As Single = .LengthSegmentEndElevFeet(PipeSection)
                        ' Same correction as the file branch, but using the live pipe's HToP.
                        pVal = pInterp + (zLine - zSeg) * .HToP
                    End With
                End If

            End If

' Every steady-state branch that did not return early ends here, then goes on to the special-value
' check and scaling at the end.
PipeSecFinish:
        Else
            'TRANSIENT PROFILE
            Select Case ValueType
                Case paramValEnum.paramValMax, paramValEnum.paramValMin
                    ' One flag chooses maximum or minimum over time for all of the summary lookups
                    ' below.
                    Dim MaxOrMin As MaxMinEnum = If(ValueType = paramValEnum.paramValMax, MaxMinEnum.MaxOverTime, MaxMinEnum.MinOverTime)
                    Select Case ParamID
                        Case transFilePipeMassFlow
                            ' Without a cavitation model one combined value is returned. With one,
                            ' the Up summary goes to Item1 and the Down summary to Item2; the same
                            ' pattern repeats for volume flow, velocity and Reynolds number.
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetMaxMinSummaryValue(transFilePipeMassFlow, PipeTag, PipeSection, MaxOrMin)
                            Else
                                pVal = GetMaxMinSummaryValue(transFilePipeMassFlowUp, PipeTag, PipeSection, MaxOrMin)
                                pDn = GetMaxMinSummaryValue(transFilePipeMassFlowDown, PipeTag, PipeSection, MaxOrMin)
                            End If
                        Case transFilePipeVolFlow
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetMaxMinSummaryValue(transFilePipeVolFlow, PipeTag, PipeSection, MaxOrMin)
                            Else
                                pVal = GetMaxMinSummaryValue(transFilePipeVolFlowUp, PipeTag, PipeSection, MaxOrMin)
                                pDn = GetMaxMinSummaryValue(transFilePipeVolFlowDown, PipeTag, PipeSection, MaxOrMin)
                            End If
                        Case transFilePipeVelocity
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetMaxMinSummaryValue(transFilePipeVelocity, PipeTag, PipeSection, MaxOrMin)
                            Else
                                pVal = GetMaxMinSummaryValue(transFilePipeVelocityUp, PipeTag, PipeSection, MaxOrMin)
                                pDn = GetMaxMinSummaryValue(transFilePipeVelocityDown, PipeTag, PipeSection, MaxOrMin)
                            End If
                        Case transFilePipeReynoldsNum
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetMaxMinSummaryValue(transFilePipeReynoldsNum, PipeTag, PipeSection, MaxOrMin)
                            Else
                                pVal = GetMaxMinSummaryValue(transFilePipeReynoldsNumUp, PipeTag, PipeSection, MaxOrMin)
                                pDn = GetMaxMinSummaryValue(transFilePipeReynoldsNumDown, PipeTag, PipeSection, MaxOrMin)
                            End If
                        Case Else
                            ' Parameters with no up/down split are looked up directly, and pDn
                            ' stays NaN.
                            pVal = GetMaxMinSummaryValue(ParamID, PipeTag, PipeSection, MaxOrMin)
                    End Select

                Case paramValEnum.paramValSteadyState
                    ' Elevation comes straight from the file's section elevations, regardless of
                    ' grid output.
                    If ParamID = transFilePipeElevation Then
                        pVal = TransOutFile.GetPipeZSecElev(FilePipeIndex, PipeSection)
                    Else
                        ' When grid output exists, the section's own value at the transient start
                        ' time is read directly.
                        If TransOutFile.PipeTransWHOutType(FilePipeIndex) = transWHOutputTypeEnum.transWHGridOutput Then    '0
                            pVal = GetSinglePipeValue(ParamID, PipeTag, PipeSection, ComponentData.TransientControl.StartTimeSeconds)
                        Else
                            'grid output not available
                            'exceptions for 'pressure stagnant' because pipe-section specific ZPipe valid only at ends
                            Dim pz1 As Integer = TransOutFile.PipeNumComputeSec(FilePipeIndex)

                            ' Without grid output, only the two ends have stored values; pressures
                            ' get interpolated end values plus a head correction for how far the
                            ' section sits off the straight line between the end elevations.
                            If ParamID = transFilePipePressureStatic Or ParamID = transFilePipePressureStag Then

                            Dim LenTotFt As Single = TransOutFile.GetPipeInputValue(FilePipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)
                                ' Section position as a share of total length. With 1000 ft,
                                ' section 3 and 10 compute sections, LenCum is 300 ft.
                                Dim LenCum As Single = LenTotFt * PipeSection / pz1
                                Dim zsec As Single = TransOutFile.GetPipeZSecElev(FilePipeIndex, PipeSection)
                                Dim zCum As Single = Interpolate_Y(LenCum, 0.0, LenTotFt,
                                    TransOutFile.GetPipeZSecElev(FilePipeIndex, 0),
                                    TransOutFile.GetPipeZSecElev(FilePipeIndex, pz1))
                                'add in effect of static vs stagnation by z already included in pressure computation
                                Dim po2 As Single = zCum - zsec 'subtraction to give head difference
                                ' Head difference times a pipe value read from the file at index
                                ' 52 (time argument -1), times gravity, times a fixed constant. It
                                ' is then scaled by Factor only, because Offset is added to the
                                ' interpolated pressure.
                                Dim frictionFt As Single = po2 * TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, 52, 0, -1) *
                                    ComponentData.SystemData.Gravity * 0.0069444438888889
                                frictionFt = Factor * frictionFt
                                'offset and factor already applied
                                UpAndDown = False

                                ' Offset and Factor are applied here, and UpAndDown is False, so
                                ' the final scaling block leaves this value alone.
                                pVal = Offset + Factor * Interpolate_Y(PipeSection, 0, pz1, GetSinglePipeValue(ParamID, PipeTag, 0, ComponentData.TransientControl.StartTimeSeconds),
                                                                   GetSinglePipeValue(ParamID, PipeTag, pz1, ComponentData.TransientControl.StartTimeSeconds))
                                pVal += frictionFt  '(2010-12-07) don't subtract as used to for BHP output if pressure not given
                            Else
                                'interpolate by position
                                pVal = Interpolate_Y(PipeSection, 0, pz1,
                                                 GetSinglePipeValue(ParamID, PipeTag, 0, ComponentData.TransientControl.StartTimeSeconds),
                                                 GetSinglePipeValue(ParamID, PipeTag, pz1, ComponentData.TransientControl.StartTimeSeconds))
                            End If
                        End If  'pipe grid output unavailable
                    End If
                ' Reads one saved output frame at TimeStep for the section, with the time argument
                ' fixed at 0. Cavitation splits flows into Up (Item1) and Down (Item2), as in the
                ' summary branch.
                Case paramValEnum.paramValAnimateOutfile
                    Select Case ParamID
                        Case transFilePipeMassFlow
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetSinglePipeValue(transFilePipeMassFlow, PipeTag, PipeSection, 0, TimeStep)
                            Else
                                pVal = GetSinglePipeValue(transFilePipeMassFlowUp, PipeTag, PipeSection, 0, TimeStep)
                                pDn = GetSinglePipeValue(transFilePipeMassFlowDown, PipeTag, PipeSection, 0, TimeStep)
                            End If
                        Case transFilePipeVolFlow
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetSinglePipeValue(transFilePipeVolFlow, PipeTag, PipeSection, 0, TimeStep)
                            Else
                                pVal = GetSinglePipeValue(transFilePipeVolFlowUp, PipeTag, PipeSection, 0, TimeStep)
                                pDn = GetSinglePipeValue(transFilePipeVolFlowDown, PipeTag, PipeSection, 0, TimeStep)
                            End If
                        Case transFilePipeVelocity
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetSinglePipeValue(transFilePipeVelocity, PipeTag, PipeSection, 0, TimeStep)
                            Else
                                pVal = GetSinglePipeValue(transFilePipeVelocityUp, PipeTag, PipeSection, 0, TimeStep)
                                pDn = GetSinglePipeValue(transFilePipeVelocityDown, PipeTag, PipeSection, 0, TimeStep)
                            End If
                        Case transFilePipeReynoldsNum
                            If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                pVal = GetSinglePipeValue(transFilePipeReynoldsNum, PipeTag, PipeSection, 0, TimeStep)
                            Else
                                pVal = GetSinglePipeValue(transFilePipeReynoldsNumUp, PipeTag, PipeSection, 0, TimeStep)
                                pDn = GetSinglePipeValue(transFilePipeReynoldsNumDown, PipeTag, PipeSection, 0, TimeStep)
                            End If
                        Case Else
                            pVal = GetSinglePipeValue(ParamID, PipeTag, PipeSection, 0, TimeStep)
                    End Select

                ' Reads the solver's current section arrays directly instead of any file. The up
                ' and down flow fields are the basis for every flow-derived quantity below.
                Case paramValEnum.paramValAnimateSolver
                    With PipeObj(PipeIndex)
                        Dim pUpTemp As Single = CSng(PipeObj(PipeIndex).FlowUpSecNew(PipeSection))    'up surge field
                        Dim pDnTemp As Single = CSng(PipeObj(PipeIndex).FlowDnSecNew(PipeSection))    'down surge field
                        ' Combined flow is the mean of the two fields. Up 10 and down 14 give 12.
                        Dim pAvgTemp = 0.5 * (pUpTemp + pDnTemp)
                        Select Case ParamID
                            Case transFilePipePressureStag
                                pVal = CSng(PipeObj(PipeIndex).PStagSecNew(PipeSection))
                            Case transFilePipePressureStatic
                                ' Static pressure is stagnation pressure minus AP times the
                                ' squared mean flow. When a cavitation model is active, it is not
                                ' allowed below vp(1).
                                pVal = CSng(PipeObj(PipeIndex).PStagSecNew(PipeSection) -
                                    PipeObj(PipeIndex).AP * (pAvgTemp ^ 2))
                                'pVapor is sortof fixed; Vapor pressure is a vectorized value..
                                If pVal < PipeObj(PipeIndex).vp(1) And ComponentData.TransientControl.CavitationModel > CavitationModelType.CavitationModelNone Then pVal = PipeObj(PipeIndex).vp(1)
                            Case transFilePipeEGL
                                ' EGL uses stagnation pressure above ambient converted to head by
                                ' HToP, plus the section elevation.
                                pVal = CSng((PipeObj(PipeIndex).PStagSecNew(PipeSection) -
                                            ComponentData.SystemData.PAmbientPSIA) / PipeObj(PipeIndex).HToP +
                                            PipeObj(PipeIndex).ZSec(PipeSection))
                            Case transFilePipeHGL   'Z + Head
                                pVal = CSng(PipeObj(PipeIndex).PStagSecNew(PipeSection) -
                                    PipeObj(PipeIndex).AP * (pAvgTemp ^ 2))
                                If pVal < PipeObj(PipeIndex).vp(1) And ComponentData.TransientControl.CavitationModel > CavitationModelType.CavitationModelNone Then pVal = PipeObj(PipeIndex).vp(1)
                                ' HGL is built from the clamped static pressure, converted to head
                                ' and lifted by section elevation in the same way as EGL.
                                pVal = CSng(CDbl((pVal - ComponentData.SystemData.PAmbientPSIA) / PipeObj(PipeIndex).HToP +
                                                 PipeObj(PipeIndex).ZSec(PipeSection)))
                            ' Without cavitation the mean flow is used. With cavitation the up
                            ' field goes to Item1 and the down field to Item2.
                            Case transFilePipeMassFlow
                                If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                    pVal = pAvgTemp

                                Else
                                    pVal = pUpTemp
                                    pDn = pDnTemp
                                End If
                            Case transFilePipeMassFlowUp
                                pVal = CSng(pUpTemp)
                            Case transFilePipeMassFlowDown
                                pVal = CSng(pDnTemp)
                            Case transFilePipeVolFlow
                                If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                    ' Volume flow is mass flow divided by density. A mass flow of
                                    ' 12 with rho 60 gives 0.2.
                                    pVal = CSng(pAvgTemp / PipeObj(PipeIndex).rho)

                                Else
                                    pVal = CSng(pUpTemp / PipeObj(PipeIndex).rho)
                                    pDn = CSng(pDnTemp / PipeObj(PipeIndex).rho)
                                End If
                            Case transFilePipeVolFlowUp
                                pVal = CSng(pUpTemp / PipeObj(PipeIndex).rho)
                            Case transFilePipeVolFlowDown
                                pVal = CSng(pDnTemp / PipeObj(PipeIndex).rho)
                            Case transFilePipeVelocity
                                If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                    ' Velocity divides mass flow by density times the
                                    ' solver-reduced flow area.
                                    pVal = CSng(pAvgTemp / (PipeObj(PipeIndex).rho *
                                        PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)))
                                Else
                                    pVal = CSng(pUpTemp /
                                                 (PipeObj(PipeIndex).rho *
                                                 PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)))
                                    pDn = CSng(pDnTemp /
                                                 (PipeObj(PipeIndex).rho *
                                                 PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)))
                                End If
                            Case transFilePipeVelocityUp
                                pVal = CSng(pUpTemp /
                                                 (PipeObj(PipeIndex).rho *
                                                 PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)))
                            Case transFilePipeVelocityDown
                                pVal = CSng(pDnTemp /
                                             (PipeObj(PipeIndex).rho *
                                             PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)))
                            Case transFilePipeVaporVolume
                                pVal = CSng(.VVSecNew(PipeSection))
                                'validation
                                If pVal < 0 Then pVal = 0
                            Case transFilePipeVmVsm
                                pVal = CSng(.VmVsmSecNew(PipeSection))
                            Case transFilePipeIm
                                pVal = CSng(.ImSecNew(PipeSection))
                            Case transFilePipeFFactor
                                pVal = CSng(.ffactorSecNew(PipeSection))
                            Case transFilePipeReynoldsNum
                                If ComponentData.TransientControl.CavitationModel = CavitationModelType.CavitationModelNone Then
                                    ' Reynolds number is computed from the flow value passed in:
                                    ' the mean flow, or each field separately under cavitation.
                                    pVal = Re_Fathom(PipeIndex, pAvgTemp, False)    'pVal would normally be mass flow i.e. pAvgTemp
                                Else
                                    pVal = Re_Fathom(PipeIndex, pUpTemp, False)
                                    pDn = Re_Fathom(PipeIndex, pDnTemp, False)
                                End If
                            Case transFilePipeReynoldsNumUp
                                pVal = Re_Fathom(PipeIndex, pUpTemp, False)
                            Case transFilePipeReynoldsNumDown
                                pVal = Re_Fathom(PipeIndex, pDnTemp, False)
                            Case transFilePipeElevation
                                pVal = CSng(.ZSec(PipeSection))
                            Case transFilePipeVaporVolumePct
                                'need physical volume i.e. physlength/pipesections * Area where BC's have 1/2 pipe segment length
                                Dim VolSect As Single = (.LengthTotalFeet / .NSections) * If(PipeSection = 0 Or PipeSection = .NSections, .Area(diaChangeEnum.diaSolverReduced) / 2, .Area(diaChangeEnum.diaSolverReduced))
                                pVal = CSng(.VVSecNew(PipeSection) / VolSect)
                                'validation
                                If pVal < 0 Then pVal = 0
                                'other general cases handled in calling sub
                            Case transFilePipeCumLength
                            ' These cases and the ones that follow assign nothing, so pVal keeps
                            ' its initial 0 here.
                            Case transFilePipeMassFlowIntegrated
                            Case transFilePipeMassFlowUpIntegrated
                            Case transFilePipeMassFlowDownIntegrated
                            Case transFilePipeVolFlowIntegrated
                            Case transFilePipeVolFlowUpIntegrated
                            Case transFilePipeVolFlowDownIntegrated
                            Case transFilePipeLiquidHeight
                            Case transFilePipeLiquidElevation
                            Case transFilePctLiquidFull
                            Case transFileLiquidStation
                            Case transFilePipeName

                        End Select
                    End With

            End Select

        End If

        'for steady-state infrastructure graphs set special value to NaN.
        If pVal <= GetSpecialOutputFlags(0, True) Then pVal = Single.NaN
        ' Applies the linear scaling to both values unless an earlier branch already did. A NaN
        ' down value is left unscaled, so callers can tell that no split value exists.
        If UpAndDown = True Then
            pVal = Offset + Factor * pVal
            If Not Single.IsNaN(pDn) Then pDn = Offset + Factor * pDn
        End If
        ' Item2 stays NaN except in branches where a cavitation model produced a separate down
        ' value.
        Return Tuple.Create(pVal, pDn)

    End Function




#End Region

End Module
