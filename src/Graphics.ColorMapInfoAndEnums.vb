' Holds the part of the Graphics module's ColorMapInfo class that turns pipe results into display
' output and saves the map's settings. For max or min animation, it reads per-segment values from
' the transient output file and gives each pipe a gradient. For a single pipe, it builds a label
' string. It also picks a hue for a new color entry and writes the settings as one pipe-separated
' line. The methods share ColorMap, AnimSettings and the TransOutFile open/close state, and each
' opens the transient file only after closing the MS output files.
Imports System.IO
Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.Text
Imports NationalInstruments.Analysis.Math
Imports AFT

Imports System.Drawing.Drawing2D

Partial Module Graphics

    Partial Friend Class ColorMapInfo

        Friend UserInputExists As Boolean
        Friend Units As String

        ''' <summary>
        ''' The members follow the order of the first nine pipe-separated fields that WriteToFile
        ''' emits, so reordering either one shifts the field positions in saved lines.
        ''' </summary>
        Private Enum DataField
            ColorOption
            DisplayAbsValue
            Group
            ParamID
            Units
            AddValueToWorkspace
            UserInputExists
            NumberOfConditions
            ColorMap
        End Enum

        Friend Enum Operators
            LessThan
            LessThanEqual
            [Equal]
            GreaterThanEqual
            GreaterThan
        End Enum

        Friend Enum UserEditType
            Operand
            Value
            Color
            AddRow
            RemoveRow
            ReverseColors
        End Enum

        ''' <summary>
        ''' The value is saved as its integer in the first field of WriteToFile, so renumbering the
        ''' members changes how existing lines read back.
        ''' </summary>
        Friend Enum ColorOptions
            Pipes
            Labels
            Both
        End Enum

#Region " Private Methods "

#Region " Calculate Methods "

        ''' <summary>
        ''' Runs only when the data type is MaxValues or MinValues and otherwise returns before
        ''' touching any file. For each enabled pipe it maps every segment's max or min value to a
        ''' spectrum color between ScaleMin and ScaleMax, then spaces the colors evenly along the
        ''' pipe.
        ''' </summary>
        Private Sub CalculatePipeValuesForMaxOrMin()
            Dim MaxMinFlag As MaxMinEnum

            If AnimSettings.DataType = AnimDataTypeEnum.MaxValues Then
                MaxMinFlag = MaxMinEnum.MaxFlag
            ElseIf AnimSettings.DataType = AnimDataTypeEnum.MinValues Then
                MaxMinFlag = MaxMinEnum.MinFlag
            Else
                Exit Sub
            End If

            CloseMSOutputFiles()
            TransOutFile.OpenFile()

            Try
                For PipeIndex = 1 To MaxPipeIndex
                    If VisualOutput.AnimatePipeTagsDisabled.Contains(PipeObj(PipeIndex).Number) Then
                        Continue For
                    End If

                    Dim NumSegs As Integer
                    Dim DumWHValues() As Single

                    ' This call supplies NumSegs and the DumWHValues buffer that the inner loop
                    ' overwrites. A False return throws, which ends the whole pass through the
                    ' Catch.
                    If Not TransOutFile.GetPipeWHValuesForEntirePipe(CType(-1, transFilePipeEnum), PipeObj(PipeIndex).Number, 0, NumSegs, DumWHValues) Then
                        Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                    End If

                    Dim Colors(NumSegs - 1) As Color
                    Dim Locations(NumSegs - 1) As Single
                    ' For example, NumSegs 5 gives an increment of 0.25 and positions 0, 0.25,
                    ' 0.5, 0.75, 1. With NumSegs 1 the increment is infinite, but only position 0
                    ' exists, and the step below sets it to 1.
                    Dim LocationIncrement As Single = CType(1 / (NumSegs - 1), Single)
                    Dim CurrentLocation As Single = 0

                    For index = 0 To NumSegs - 1
                        DumWHValues(index) =
                            TransOutFile.GetMaxMinTransWHSummaryValue(AnimSettings.AnimParameter, PipeObj(PipeIndex).Number, index, MaxMinFlag, AnimSettings.AnimParamUnits, False)
                        Colors(index) =
                            SelectColorFromSpectrum(AnimSettings.AnimColors, DumWHValues(index), AnimSettings.ScaleMin, AnimSettings.ScaleMax)

                        Locations(index) = CurrentLocation
                        CurrentLocation += LocationIncrement
                    Next

                    Dim ColorBlender As New ColorBlend

                    ColorBlender.Colors = Colors
                    ColorBlender.Positions = Locations
                    If ColorBlender.Positions.Length > 0 Then
                        ' GDI+ needs the last blend position to be exactly 1.0, and summing Single
                        ' increments can drift from that, so the last slot is forced.
                        ColorBlender.Positions(ColorBlender.Positions.Length - 1) = 1
                    End If

                    PipeObj(PipeIndex).GoPipe.ColorBlend = ColorBlender
                Next
            Catch ex As Exception
            Finally
                TransOutFile.CloseFile(False)
            End Try

        End Sub

#End Region


#End Region

#Region " Internal Methods "

        ''' <summary>
        ''' Returns VRText followed by the rounded value, and the units unless legend units are
        ''' shown. The value is "n/a" when it does not pass the special-flag threshold. An empty
        ''' string means an output parameter was requested while no output exists. The sign of
        ''' ParamID is stripped for indexing and, in the WH branch, chooses max (positive) or min.
        ''' </summary>
        Friend Function GetEvaluatedValueStringForPipe(ByVal PipeIndex As Integer) As String
            Dim OpParams As OutputParameter() = GetOutputParamGroupFromGroupNumber(Group)

            If Not OpParams(Abs(ParamID)).InputType _
               And Not ComponentData.OutputData.IsThereOutput Then
                Return ""
            End If

            Dim EvaluatedValue(MaxPipeIndex) As Double
            ' Remembers the prior state, so the file is closed only if this call opened it and
            ' callers that already hold it open keep it open.
            Dim TransientOutFileIsOpen As Boolean = TransOutFile.FileIsOpen

            If Not TransientOutFileIsOpen Then
                CloseMSOutputFiles()
                TransOutFile.OpenFile()
            End If

            If OpParams(Abs(ParamID)).InputType Then
                GetPipeOutputVars(EvaluatedValue, ParamID, Units, PipeIndex, True)
            ElseIf Group = ComponentData.OutputParamGroupEnum.paramGroupPipe _
                Or XTSEnabled Then
                Dim TimeStepSkipOffset As Integer
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    ' The offset is slider position times output frequency. For example, slider 3
                    ' and frequency 10 give 30, while non-XTS runs pass -1.
                    TimeStepSkipOffset = FORMWorkspace.SLD_TimeStep_WS.Value * ComponentData.TransientControl.Frequency
                Else
                    TimeStepSkipOffset = -1
                End If
                GetPipeOutputVars(EvaluatedValue, ParamID, Units, PipeIndex, False, True, TimeStepSkipOffset, True)
            Else 'transient WH output from engine
                If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientWH Then
                    EvaluatedValue(PipeIndex) = 0
                Else
                    ' ParamID 5 asks for MaxMinEnum value 1, and ParamID -5 asks for 0, both for
                    ' parameter 5.
                    EvaluatedValue(PipeIndex) = TransOutFile.GetMaxMinWHValueOverall(CType(Abs(ParamID), transFilePipeEnum),
                                                                                     PipeObj(PipeIndex).Number,
                                                                                     0,
                                                                                     CType(If(ParamID > 0, 1, 0), MaxMinEnum), Units)
                End If
            End If

            If Not TransientOutFileIsOpen Then TransOutFile.CloseFile()

            Dim EvalValueToReturn As Double
            ' Values at or below the GetSpecialOutputFlags threshold become NaN and are shown as
            ' "n/a".
            If EvaluatedValue(PipeIndex) > GetSpecialOutputFlags() Then
                ' Formatting to the display digit count and parsing back makes the returned number
                ' match what the label shows.
                EvalValueToReturn = Convert.ToDouble(FormatToProperNumberOfDigits(CType(EvaluatedValue(PipeIndex), Single), False))
            Else
                EvalValueToReturn = Double.NaN
            End If

            If Double.IsNaN(EvalValueToReturn) Then
                Return OpParams(Abs(ParamID)).VRText & "n/a"
            ElseIf GlobalLayerSettings.TextOptions(textoptEnum.textoptLegendUnits) Then
                Return OpParams(Abs(ParamID)).VRText & EvalValueToReturn & " "
            Else
                Return OpParams(Abs(ParamID)).VRText & EvalValueToReturn & " " & Units
            End If
        End Function

        ''' <summary>
        ''' Proposes a fully saturated, mid-lightness hue on a 0–240 scale. An empty map gives hue
        ''' 0. One entry with hue 40 gives (240−40)/2 = 100, and one with hue 200 gives 200/2 = 100.
        ''' </summary>
        Private Function GetNextBestUserColor() As AFTHSLColor
            If ColorMap.Count = 0 Then
                Return New AFTHSLColor(0, 240, 120)
            ElseIf ColorMap.Count = 1 Then
                If 240 - ColorMap.Keys(0).Hue > 120 Then
                    Return New AFTHSLColor((240 - ColorMap.Keys(0).Hue) / 2, 240, 120)
                Else
                    Return New AFTHSLColor(ColorMap.Keys(0).Hue / 2, 240, 120)
                End If
            End If

            Dim AllCurrentHues As New List(Of Single)
            Dim MaxSeparationBetweenColors As Single = Single.MinValue

            For Each key As AFTHSLColor In ColorMap.Keys
                AllCurrentHues.Add(CType(key.Hue, Single))
            Next

            ' The scale ends are added so the gaps to 0 and 240 compete too. For example, keys 60
            ' and 180 give the list 0, 60, 180, 240 with gaps 60, 120 and 60, so the result is 60
            ' + 120/2 = 120.
            If Not AllCurrentHues.Contains(0.0F) Then
                AllCurrentHues.Add(0.0F)
            End If
            If Not AllCurrentHues.Contains(240.0F) Then
                AllCurrentHues.Add(240.0F)
            End If
            AllCurrentHues.Sort()

            Dim InsertIndexes As Tuple(Of Integer, Integer)

            For Index = 0 To AllCurrentHues.Count - 2
                Dim distance As Single = Abs(AllCurrentHues(Index) - AllCurrentHues(Index + 1))

                ' The strict comparison keeps the first of equally large gaps. The starting value
                ' of Single.MinValue ensures InsertIndexes is set on the first pair.
                If distance > MaxSeparationBetweenColors Then
                    MaxSeparationBetweenColors = distance
                    InsertIndexes = Tuple.Create(Of Integer, Integer)(Index, Index + 1)
                End If
            Next

            Return New AFTHSLColor(AllCurrentHues(InsertIndexes.Item1) + (MaxSeparationBetweenColors / 2), 240, 120)
        End Function

        ''' <summary>
        ''' Appends one line: eight scalar fields, then the color map, then the animation settings,
        ''' all separated by "|". Booleans are written through CBooleanWrite, so a reader must use
        ''' the matching conversion and the same field order.
        ''' </summary>
        Friend Sub WriteToFile(ByVal sb As StringBuilder)
            Dim WriteLine As String = ""

            WriteLine &= CInt(ColorOption)
            WriteLine &= "|" & CBooleanWrite(DisplayAbsValue)
            WriteLine &= "|" & CType(Group, Integer)
            WriteLine &= "|" & ParamID
            WriteLine &= "|" & Units
            WriteLine &= "|" & CBooleanWrite(AddValueToWorkspace)
            WriteLine &= "|" & CBooleanWrite(UserInputExists)
            WriteLine &= "|" & NumberOfConditions
            WriteLine &= "|"

            Dim FirstSet As Boolean = True
            ' Map entries are comma-separated, each as OLE color:integer of the first tuple
            ' item:second tuple item, in the map's key enumeration order.
            For Each Key As AFTHSLColor In ColorMap.Keys
                WriteLine &= If(FirstSet, "", ",") & ColorTranslator.ToOle(Key) &
                    ":" & CInt(ColorMap(Key).Item1) &
                    ":" & ColorMap(Key).Item2
                FirstSet = False
            Next

            ' The animation fields follow the map, so a reader must parse the map before it
            ' reaches IsAnimLayer and the settings.
            WriteLine &= "|" & CBooleanWrite(IsAnimLayer)
            With AnimSettings
                WriteLine &= "|" & CType(.AnimParameter, Integer)
                WriteLine &= "|" & .AnimParamUnits
                WriteLine &= "|" & .DataType
                WriteLine &= "|" & CBooleanWrite(.UseGradient)
                WriteLine &= "|" & CBooleanWrite(.ShowBorders)
                WriteLine &= "|" & CBooleanWrite(.ShowLines)
                WriteLine &= "|" & .PipeThickness
                WriteLine &= "|" & .JunctionSize
                WriteLine &= "|" & CBooleanWrite(.AutoScale)
                WriteLine &= "|" & CBooleanWrite(.InvertScale)
                WriteLine &= "|" & .ScaleMax
                WriteLine &= "|" & .ScaleMin
                WriteLine &= "|" & .AnimParamString
            End With

            sb.AppendLine(WriteLine)
        End Sub

#End Region
    End Class

    ''' <summary>
    ''' ActualWH, MaxWH and MinWH share values with AbsValue, MaxValues and MinValues, so
    ''' comparisons cannot tell each pair apart, and CalculatePipeValuesForMaxOrMin treats MaxWH and
    ''' MinWH like MaxValues and MinValues.
    ''' </summary>
    Friend Enum AnimDataTypeEnum
        NoType
        AbsValue
        RelChange
        MaxValues
        MinValues
        ActualWH = AbsValue
        MaxWH = MaxValues
        MinWH = MinValues
    End Enum

    Friend Enum PipeAnimationTypeEnum
        Absolute
        Relative
        Maximum
        Minimum
        AutoScale
    End Enum

    Friend Structure PipeProfileParameterInfo
        Public Description As String
        Public ID As Integer
        Public InletPipeOutputType As Integer
        Public OutletPipeOutputType As Integer
    End Structure

    Friend Enum VRModeEnum
        ModeInput
        ModeSteadyOutput
        ModeTransientOutput
        ModeAnimate
    End Enum

End Module
