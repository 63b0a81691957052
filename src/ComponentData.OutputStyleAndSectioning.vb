' Copies output-display and pipe-sectioning settings between structure values, builds ID-to-label
' dictionaries for the sectioning and transient-control parameter panels, and reports each
' sectioning parameter's current value. OutputStyle.CopyMeFrom first calls Initialize, then
' rebuilds each 1-based display-order array at the source's length and copies its entries, then
' assigns the scalar settings one by one. SectioningProperties pairs its label dictionary with
' GetSectioningParameterValue through the SectioningParameterID values, so a caller can list
' labels and then fetch the matching value for each key. GetSectioningParameterValue finds the
' controlling pipe by scanning the global pipe list for the shortest length-to-wave-speed ratio.
' TransientControlStyle holds the time, tolerance, cavitation, threading and checkpoint settings
' for a transient run and supplies its own label dictionary.
#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Xml.Serialization
Imports impMDILib
Imports MsgBox = impMDILib.CustomMsgBox
Imports CodeBase.ChildForms
Imports System.Runtime.InteropServices
Imports impMDIModel.CommonConstants

#End Region

Partial Module ComponentData

    Partial Public Structure OutputStyle
        'Number of parameters to display in output (can be less than the total number of parameters available for the component.)
        'ARRAY COUNTING STARTS AT 1.


        '---------- Displayed Outputs, Pump Summary Sheet

        '---------- Displayed Outputs, Control Valve Summary Sheet

        '---------- Displayed Outputs, Heat Exchanger Summary Sheet



        'Copied from TransCtrlData.MultiScenCompute to here (OutputStyle) to indicate No Multi-scenario to use to compute transient

        Friend Sub CopyMeFrom(ByRef OtherOutputStyle As OutputStyle)

            ' Initialize runs before anything is copied, so every value assigned below overwrites
            ' it, and any field this method does not assign keeps whatever Initialize left.
            Call Initialize()

            ' Each display-order list follows the same pattern: take the source count, ReDim to
            ' that upper bound, then copy slots 1 through the count. ReDim without Preserve
            ' discards the old contents and gives count+1 elements, so with a count of 5 there are
            ' slots 0 to 5 and slot 0 stays at its default. A count of 0 leaves one unused slot
            ' and the loop does not run. The source array must have at least count+1 elements, or
            ' indexing it throws.
            NumPipeParamsUsed = OtherOutputStyle.NumPipeParamsUsed
            ReDim DisplayOrderPipe(NumPipeParamsUsed)
            ' The bound is the source count just assigned to NumPipeParamsUsed, so the loop never
            ' runs past the array sized on the line above.
            For i As Integer = 1 To OtherOutputStyle.NumPipeParamsUsed
                DisplayOrderPipe(i) = OtherOutputStyle.DisplayOrderPipe(i)
            Next

            NumJctParamsUsed = OtherOutputStyle.NumJctParamsUsed
            ReDim DisplayOrderJct(NumJctParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumJctParamsUsed
                DisplayOrderJct(i) = OtherOutputStyle.DisplayOrderJct(i)
            Next

            NumPipeTransParamsUsed = OtherOutputStyle.NumPipeTransParamsUsed
            ReDim DisplayOrderPipeTrans(NumPipeTransParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumPipeTransParamsUsed
                DisplayOrderPipeTrans(i) = OtherOutputStyle.DisplayOrderPipeTrans(i)
            Next

            NumJctTransParamsUsed = OtherOutputStyle.NumJctTransParamsUsed
            ReDim DisplayOrderJctTrans(NumJctTransParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumJctTransParamsUsed
                DisplayOrderJctTrans(i) = OtherOutputStyle.DisplayOrderJctTrans(i)
            Next

            NumPumpSumParamsUsed = OtherOutputStyle.NumPumpSumParamsUsed
            ReDim DisplayOrderPumpSum(NumPumpSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumPumpSumParamsUsed
                DisplayOrderPumpSum(i) = OtherOutputStyle.DisplayOrderPumpSum(i)
            Next

            NumValveSumParamsUsed = OtherOutputStyle.NumValveSumParamsUsed
            ReDim DisplayOrderValveSum(NumValveSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumValveSumParamsUsed
                DisplayOrderValveSum(i) = OtherOutputStyle.DisplayOrderValveSum(i)
            Next

            NumHexSumParamsUsed = OtherOutputStyle.NumHexSumParamsUsed
            ReDim DisplayOrderHexSum(NumHexSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumHexSumParamsUsed
                DisplayOrderHexSum(i) = OtherOutputStyle.DisplayOrderHexSum(i)
            Next

            NumTankSumParamsUsed = OtherOutputStyle.NumTankSumParamsUsed
            ReDim DisplayOrderTankSum(NumTankSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumTankSumParamsUsed
                DisplayOrderTankSum(i) = OtherOutputStyle.DisplayOrderTankSum(i)
            Next

            NumPumpTransSumParamsUsed = OtherOutputStyle.NumPumpTransSumParamsUsed
            ' The count field here is NumPumpTransSumParamsUsed while the array is
            ' DisplayOrderPumpTrans. The valve, heat exchanger and tank transient lists below pair
            ' their counts and arrays the same way.
            ReDim DisplayOrderPumpTrans(NumPumpTransSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumPumpTransSumParamsUsed
                DisplayOrderPumpTrans(i) = OtherOutputStyle.DisplayOrderPumpTrans(i)
            Next

            NumValveTransSumParamsUsed = OtherOutputStyle.NumValveTransSumParamsUsed
            ReDim DisplayOrderValveTrans(NumValveTransSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumValveTransSumParamsUsed
                DisplayOrderValveTrans(i) = OtherOutputStyle.DisplayOrderValveTrans(i)
            Next

            NumHexTransSumParamsUsed = OtherOutputStyle.NumHexTransSumParamsUsed
            ReDim DisplayOrderHexTrans(NumHexTransSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumHexTransSumParamsUsed
                DisplayOrderHexTrans(i) = OtherOutputStyle.DisplayOrderHexTrans(i)
            Next

            NumTankTransSumParamsUsed = OtherOutputStyle.NumTankTransSumParamsUsed
            ReDim DisplayOrderTankTrans(NumTankTransSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumTankTransSumParamsUsed
                DisplayOrderTankTrans(i) = OtherOutputStyle.DisplayOrderTankTrans(i)
            Next

            NumPipeOptParamsUsed = OtherOutputStyle.NumPipeOptParamsUsed
            ReDim DisplayOrderPipeOpt(NumPipeOptParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumPipeOptParamsUsed
                DisplayOrderPipeOpt(i) = OtherOutputStyle.DisplayOrderPipeOpt(i)
            Next


            NumCostReportParamsUsed = OtherOutputStyle.NumCostReportParamsUsed
            ReDim DisplayOrderCostReport(NumCostReportParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumCostReportParamsUsed
                DisplayOrderCostReport(i) = OtherOutputStyle.DisplayOrderCostReport(i)
            Next

            NumPipeHTParamsUsed = OtherOutputStyle.NumPipeHTParamsUsed
            ReDim DisplayOrderPipeHT(NumPipeHTParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumPipeHTParamsUsed
                DisplayOrderPipeHT(i) = OtherOutputStyle.DisplayOrderPipeHT(i)
            Next

            NumPipeInternalParamsUsed = OtherOutputStyle.NumPipeInternalParamsUsed
            ReDim DisplayOrderPipeInternal(NumPipeInternalParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumPipeInternalParamsUsed
                DisplayOrderPipeInternal(i) = OtherOutputStyle.DisplayOrderPipeInternal(i)
            Next

            NumSlurryParamsUsed = OtherOutputStyle.NumSlurryParamsUsed
            ReDim DisplayOrderSlurry(NumSlurryParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumSlurryParamsUsed
                DisplayOrderSlurry(i) = OtherOutputStyle.DisplayOrderSlurry(i)
            Next

            NumSlurryTransParamsUsed = OtherOutputStyle.NumSlurryTransParamsUsed
            ReDim DisplayOrderSlurryTrans(NumSlurryTransParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumSlurryTransParamsUsed
                DisplayOrderSlurryTrans(i) = OtherOutputStyle.DisplayOrderSlurryTrans(i)
            Next

            NumForceSumParamsUsed = OtherOutputStyle.NumForceSumParamsUsed
            ReDim DisplayOrderForceSum(NumForceSumParamsUsed)
            For i As Integer = 1 To OtherOutputStyle.NumForceSumParamsUsed
                DisplayOrderForceSum(i) = OtherOutputStyle.DisplayOrderForceSum(i)
            Next


            ' The remaining settings are copied by plain assignment. When a new setting is added
            ' to OutputStyle, it must also be assigned here, or copies will carry Initialize's
            ' value for it instead of the source's.
            Digits = OtherOutputStyle.Digits
            OutputToPrinter = OtherOutputStyle.OutputToPrinter
            OutputToFile = OtherOutputStyle.OutputToFile
            Title = OtherOutputStyle.Title
            OutputReference = OtherOutputStyle.OutputReference
            AutoTransfer = OtherOutputStyle.AutoTransfer
            XferValveState = OtherOutputStyle.XferValveState
            SaveModel = OtherOutputStyle.SaveModel
            DecAlign = OtherOutputStyle.DecAlign
            Limit = OtherOutputStyle.Limit
            Exponential = OtherOutputStyle.Exponential
            WrapHeaders = OtherOutputStyle.WrapHeaders
            ShowOptOnly = OtherOutputStyle.ShowOptOnly
            HighlightOpt = OtherOutputStyle.HighlightOpt
            DontShowZeroCost = OtherOutputStyle.DontShowZeroCost
            GroupPipeCosts = OtherOutputStyle.GroupPipeCosts
            ShowSubTotalsOnly = OtherOutputStyle.ShowSubTotalsOnly
            UnitStyle = OtherOutputStyle.UnitStyle
            SubtotalNumDecimal = OtherOutputStyle.SubtotalNumDecimal
            ItemsNumDecimal = OtherOutputStyle.ItemsNumDecimal
            TimeFormat = OtherOutputStyle.TimeFormat
            TimeFormatIndex = OtherOutputStyle.TimeFormatIndex
            BalanceDetail = OtherOutputStyle.BalanceDetail
            DetailedOptControls = OtherOutputStyle.DetailedOptControls
            IsThereOutput = OtherOutputStyle.IsThereOutput
            JustLoaded = OtherOutputStyle.JustLoaded
            NeedToCheckChildOutput = OtherOutputStyle.NeedToCheckChildOutput
            ShowControlValves = OtherOutputStyle.ShowControlValves
            ShowReliefValves = OtherOutputStyle.ShowReliefValves
            ShowCheckValves = OtherOutputStyle.ShowCheckValves
            ShowRegularValves = OtherOutputStyle.ShowRegularValves
            ShowThreeWayValves = OtherOutputStyle.ShowThreeWayValves
            MultiScenDisplay = OtherOutputStyle.MultiScenDisplay
            DesignAlertReverseColors = OtherOutputStyle.DesignAlertReverseColors
            DesignAlertBackColor = OtherOutputStyle.DesignAlertBackColor
            DesignAlertForeColor = OtherOutputStyle.DesignAlertForeColor
            HeaderColor = OtherOutputStyle.HeaderColor
            FixedColColor = OtherOutputStyle.FixedColColor
            ShowGridsBW = OtherOutputStyle.ShowGridsBW
            ShowResultsDiagCol = OtherOutputStyle.ShowResultsDiagCol
            NFPAGroupName = OtherOutputStyle.NFPAGroupName
            MaxMinTransientType = OtherOutputStyle.MaxMinTransientType
            MaxMesagesPerJct = OtherOutputStyle.MaxMesagesPerJct
            ForceIncFriction = OtherOutputStyle.ForceIncFriction
            ForceIncMomemtum = OtherOutputStyle.ForceIncMomemtum
            ShowJctConnectors = OtherOutputStyle.ShowJctConnectors

        End Sub

    End Structure

    ''' <summary>
    ''' Sequential layout keeps the fields in memory in declaration order, so adding, removing or
    ''' reordering fields changes the structure's layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SectioningProperties
        Public MinSections As Integer
        Public MaxSections As Integer
        Public MaxPercentageErrorOption As Integer
        Public MaxPercentageError As Single
        Public PercentBandwidth As Single
        Public PercentageIncrement As Single
        Public ControllingPipeIdealNumSections As Single
        Public Sort As Integer
        Public TimeStep As Single
        Public Search As Integer
        Public SolutionGridType As Integer
        Public ShowDetailedSearchOpt As Integer
        Public ShowIncludePipe As Integer
        Public MaxTempEst As Single
        Public MaxtempEst_Units As String
        Public RadialNodesPerLayer As Integer
        ''' <summary>
        ''' Copies all sixteen fields one by one. The parameter is passed ByVal, so the method reads
        ''' a copy of the source structure and never changes it. A new field added to the structure
        ''' needs a line here too.
        ''' </summary>
        Friend Sub CopyMeFrom(ByVal OtherSectioningProperties As SectioningProperties)
            MinSections = OtherSectioningProperties.MinSections
            MaxSections = OtherSectioningProperties.MaxSections
            MaxPercentageErrorOption = OtherSectioningProperties.MaxPercentageErrorOption
            MaxPercentageError = OtherSectioningProperties.MaxPercentageError
            PercentBandwidth = OtherSectioningProperties.PercentBandwidth
            PercentageIncrement = OtherSectioningProperties.PercentageIncrement
            ControllingPipeIdealNumSections = OtherSectioningProperties.ControllingPipeIdealNumSections
            Sort = OtherSectioningProperties.Sort
            TimeStep = OtherSectioningProperties.TimeStep
            Search = OtherSectioningProperties.Search
            SolutionGridType = OtherSectioningProperties.SolutionGridType
            ShowDetailedSearchOpt = OtherSectioningProperties.ShowDetailedSearchOpt
            ShowIncludePipe = OtherSectioningProperties.ShowIncludePipe
            MaxTempEst = OtherSectioningProperties.MaxTempEst
            MaxtempEst_Units = OtherSectioningProperties.MaxtempEst_Units
            RadialNodesPerLayer = OtherSectioningProperties.RadialNodesPerLayer

        End Sub
        ''' <summary>
        ''' Maps each SectioningParameterID's integer value to the label shown for it. Only the
        ''' first three IDs get labels: SectioningIDMaxEstTemp and TransCtrlIDOutFileResolution have
        ''' no entry, so a caller that walks this dictionary never asks GetSectioningParameterValue
        ''' for those two.
        ''' </summary>
        Friend Function GetSectioningParamDictionary() As Dictionary(Of Integer, String)
            Dim Result As New Dictionary(Of Integer, String)

            ' In EXE_Mode a failing Add, such as a duplicate key, is skipped and the remaining
            ' entries are still added. Otherwise the ArgumentException from Dictionary.Add reaches
            ' the caller.
            If EXE_Mode Then
                On Error Resume Next
            End If

            With Result
                .Add(EnumVal(SectioningParameterID.SectioningIDControllingPipe), "Controlling Pipe")
                .Add(EnumVal(SectioningParameterID.SectioningIDIdealNumSections), "Ideal Number of Sections in Controlling Pipe")
                .Add(EnumVal(SectioningParameterID.SectioningIDTimeStep), "Time Step")
            End With

            Return Result

        End Function
        ''' <summary>
        ''' The values run 1 through 5 in declaration order (ControllingPipe 1, IdealNumSections 2,
        ''' TimeStep 3, MaxEstTemp 4, OutFileResolution 5), because only the first one has an
        ''' explicit value.
        ''' </summary>
        Friend Enum SectioningParameterID
            SectioningIDControllingPipe = 1
            SectioningIDIdealNumSections
            SectioningIDTimeStep
            SectioningIDMaxEstTemp
            TransCtrlIDOutFileResolution
        End Enum
        ''' <summary>
        ''' The return type depends on the ID: a String for the pipe, time step, temperature and
        ''' resolution cases, a Single for the ideal section count, and Nothing when no case returns
        ''' a value. ScenarioIndex is read only by the TransCtrlIDOutFileResolution case.
        ''' </summary>
        Friend Function GetSectioningParameterValue(ByVal SectioningID As SectioningParameterID, Optional ByVal ScenarioIndex As Integer = -1) As Object

            Select Case SectioningID
                Case SectioningParameterID.SectioningIDControllingPipe
                    Dim pnz As Integer

                    Dim L1 As Single
                    Dim wave_speed As Single
                    Dim part1 As Single
                    Dim ControllingPipeIndex As Integer

                    ' The seed is larger than any realistic travel time, so the first qualifying
                    ' pipe always replaces it. A ControllingPipeIndex of 0 means that no pipe has
                    ' qualified yet.
                    Dim SmallestPartFactor As Single = 1.0E+30
                    Dim PartFactor As Single
                    ControllingPipeIndex = 0


                    For pnz = 1 To MaxPipeIndex

                        ' A pipe is a candidate only if it is flagged for sectioning and its
                        ' wave-speed units are recognized. Any other pipe is skipped and cannot
                        ' become the controlling pipe.
                        If PipeObj(pnz).IncludeInSectioning Then
                            'NOTE: This piece of code is duplicated in FindControllingPipe, pipe section file.
                            If UnitsExist(PipeObj(pnz).WavespeedUnits) Then

                                ' The ratio is the total length divided by the wave speed after
                                ' conversion by Convert_to_FPS. For example, 1000 at 4000 gives
                                ' 0.25, and 500 at 4000 gives 0.125, so the second pipe wins. A
                                ' zero wave speed gives Infinity, or NaN when the length is also
                                ' zero, and neither compares below the current smallest, so that
                                ' pipe is never chosen.
                                L1 = PipeObj(pnz).LengthTotalFeet
                                wave_speed = PipeObj(pnz).Wavespeed * Convert_to_FPS(PipeObj(pnz).WavespeedUnits)

                                part1 = L1 / wave_speed
                                PartFactor = part1

                                ' The comparison is strict, so when two pipes tie on the ratio,
                                ' the one with the lower index stays the controlling pipe.
                                If PartFactor < SmallestPartFactor Then
                                    SmallestPartFactor = PartFactor
                                    ControllingPipeIndex = pnz
                                End If
                            End If

                        End If

                    Next pnz

                    ' The loop only assigns indexes from the 1-to-MaxPipeIndex range, so in
                    ' practice this returns "Undefined" only when no pipe qualified and the index
                    ' is still 0.
                    If Not (ControllingPipeIndex > 0 And ControllingPipeIndex <= MaxPipeIndex) Then
                        Return "Undefined"
                    End If
                    Return PipeObj(ControllingPipeIndex).NumberAndName()

                Case SectioningParameterID.SectioningIDIdealNumSections
                    ' Returned as a raw Single, unlike the other cases, so the caller does any
                    ' formatting.
                    Return ControllingPipeIdealNumSections

                Case SectioningParameterID.SectioningIDTimeStep
                    ' The Single is turned into text by the concatenation using the current
                    ' culture. For example, a TimeStep of 0.005 gives "0.005 Seconds".
                    Return TimeStep & " Seconds"

                Case SectioningParameterID.SectioningIDMaxEstTemp
                    ' IIf evaluates both branches before choosing, which is harmless here because
                    ' neither branch can fail. A MaxTempEst of 300 with units "deg. F" gives "300
                    ' deg. F", and any value of zero or less gives "Undefined".
                    Return IIf(MaxTempEst > 0, CStr(MaxTempEst) & " " & MaxtempEst_Units, "Undefined")

                Case SectioningParameterID.TransCtrlIDOutFileResolution
                    ' With the default ScenarioIndex of -1, or 0, the result is "N/A". For an
                    ' index of 1 or more this branch returns nothing, so control falls through to
                    ' the final Return Nothing.
                    If ScenarioIndex >= 1 Then
                    Else
                        Return "N/A"
                    End If

            End Select

            ' This is reached by an ID that matches no case and by the resolution case when the
            ' scenario index is 1 or more.
            Return Nothing
        End Function

    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Partial Public Structure TransientControlStyle
        ''' <summary>
        ''' Fields are laid out in declaration order because of the Sequential attribute, so adding,
        ''' removing or reordering fields changes the structure's layout.
        ''' </summary>
        Public StartTime As Single
        Public StopTime As Single
        Public TimeUnits As String
        ''' <summary>
        ''' Beside StartTime and StopTime, which are expressed in TimeUnits, these fields hold the
        ''' same times in seconds. Both forms are kept as separate fields.
        ''' </summary>
        Public StartTimeSeconds As Single
        Public StopTimeSeconds As Single
        Public Frequency As Integer
        Public TotalTimeSteps As Integer
        Public TimeStep As Single
        Public TimeStepUnits As String
        ''' <summary>
        ''' TimeStep is stored with its TimeStepUnits, and this field holds the same step in
        ''' seconds.
        ''' </summary>
        Public TimeStepSeconds As Single
        Public TimeFormat As String
        Public DifferenceMethod As Integer
        Public RelativeTolerance As Single
        Public AbsoluteTolerance As Single
        Public AbsoluteToleranceUnits As String
        Public MaxIterations As Integer
        Public Relaxation As Single
        ''' <summary>
        ''' AbsoluteTolerance is stored with AbsoluteToleranceUnits, and this field holds it in
        ''' feet.
        ''' </summary>
        Public AbsoluteToleranceFt As Single
        Public CavitationModel As Integer

        Public TransientFrictionModel As transientFrictionModelEnum
        Public UseThreads As Integer
        Public NumPipeCalcThreads As Integer
        Public NumPipeTransientThreads As Integer

        Public StopOnArtificialTransient As Integer
        Public ArtificialTransientCriteria As Single
        Public ArtificialTransientMinFlowCriteria As Single
        Public ArtificialTransientMinFlowCriteriaUnits As String
        Public PSI As Single
        Public VoidFraction As Single
        Public VoidFractionReferencePressure As Single
        Public VoidFractionReferencePressureUnits As String
        Public VoidReferencePressurePSIA As Single

        Public CavitationPressureType As StagStaticTypeEnum
        Public AirValveRelax As Single
        Public AirValveTol As Single
        ''' <summary>
        ''' Declared as Long, which is 64-bit in Visual Basic, unlike the Integer iteration and
        ''' thread counts elsewhere in this structure.
        ''' </summary>
        Public AirValveMaxIter As Long

        Public AllowSubAtmosphericAirValve As Boolean
        Public PumpStartRelax As Single
        Public PumpTripRelax As Single
        Public ReliefValveRelax As Single
        Public ShowUpDownProfileValues As Boolean
        Public NumDecelPoints As Integer
        Public AllowNegativeDP As Boolean
        Public ShowForceComponentsCheckboxes As Boolean

        Public UseDirectOverallReactionMethod As Boolean

#Region " Checkpoint File "

        Public CheckpointWriteAtEndOfRun As Boolean
        Public CheckpointOnErrorFileLimit As Integer

        ''' <summary>
        ''' Each checkpoint trigger is set by a CheckpointDiagFreq option paired with its value: a
        ''' time with units, a single step, a step interval, or a count of final steps.
        ''' </summary>
        Public CheckpointCreateAtTimeOpt As CheckpointDiagFreq
        Public CheckpointSpecifiedTime As Double
        Public CheckpointSpecifiedTimeUnits As String
        Public CheckpointCreateAtStepOpt As CheckpointDiagFreq
        Public CheckpointSpecifiedStep As Integer
        Public CheckpointCreateAtPeriodicStepOpt As CheckpointDiagFreq
        Public CheckpointSpecifiedStepInterval As Integer
        Public CheckpointCreateForFinalStepsOpt As CheckpointDiagFreq
        Public CheckpointSpecifiedFinalStepCount As Integer

#End Region

#Region " Transient Control "

        ''' <summary>
        ''' Works like GetSectioningParamDictionary: it maps eight TransCtrlParameterID values to
        ''' the section labels shown for transient control. A duplicate enum value would make Add
        ''' throw.
        ''' </summary>
        Friend Function GetTransientControlParamDictionary() As Dictionary(Of Integer, String)
            Dim Result As New Dictionary(Of Integer, String)

            ' In EXE_Mode a failing Add is skipped and the remaining labels are still added. In
            ' any other mode the exception reaches the caller.
            If EXE_Mode Then
                On Error Resume Next
            End If

            With Result
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDTimeSimulation), "Time Simulation")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDDuration), "Simulation Duration")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDCavitation), "Cavitation Settings")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDArtificialTransient), "Artificial Transient Settings")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDFrictionFactor), "Pipe Friction During Simulation")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDMultiThread), "Solver Multi-threading")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDAdvanced), "Advanced")
                .Add(EnumVal(TransCtrlParameterID.TransCtrlIDCheckpoint), "Checkpoint File")
            End With

            Return Result

        End Function

#End Region

    End Structure
End Module
