' Holds one layer's color-map settings and turns them into a threshold-to-color table for pipes. A
' layer is either rebuilt from a saved pipe-delimited string, which restores the table and
' animation settings without re-scanning pipes, or built anew by GenerateColorMap.
' GenerateColorMap first calls RefreshMaxMinValues. That method reads the chosen parameter for
' every pipe, from input data or from the transient output file, and stores the range in _Max and
' _Min. The Max and Min properties expose that stored range, so they are current only after a
' refresh has run.
Partial Module Graphics
Partial Friend Class ColorMapInfo
    ''' <summary>
    ''' Raw range from the last RefreshMaxMinValues call. Both are 0 when there is no usable data,
    ''' and the Max and Min properties read from here.
    ''' </summary>
    Private _Max As Single
    Private _Min As Single

#Region "Class Variables"
    Friend AutoChooseParameter As Boolean = True
    Friend ColorOption As ColorOptions = ColorOptions.Pipes
    Friend ShowInLegend As Boolean = True
    Friend DisplayAbsValue As Boolean = False
    Friend IsAnimLayer As Boolean = False
    Friend AnimSettings As New AnimationSettings()
    Friend Group As ComponentData.OutputParamGroupEnum = ComponentData.OutputParamGroupEnum.paramGroupPipe
    ''' <summary>
    ''' Together with Group this picks the output parameter. Its sign is dropped when indexing the
    ''' group array. For water-hammer results the sign chooses maximum values (positive) or minimum
    ''' values (negative).
    ''' </summary>
    Friend ParamID As Integer = 1
    Friend NumberOfConditions As Integer = 5
    Friend AddValueToWorkspace As Boolean = False
    ''' <summary>
    ''' Each entry maps a color to the comparison operator and threshold that select it. Keys must
    ''' be unique under the color type's equality, so adding a duplicate color throws.
    ''' </summary>
    Friend ColorMap As New Dictionary(Of AFTHSLColor, Tuple(Of ColorMapInfo.Operators, Single))

#End Region

    ''' <summary>
    ''' Both properties pass the stored range through FormatToProperNumberOfDigits. Max passes False
    ''' as the first flag and Min passes True, so the two ends may be formatted differently.
    ''' </summary>
    Friend ReadOnly Property Max As Decimal
        Get
            Return FormatToProperNumberOfDigits(_Max, False, False)
        End Get
    End Property

    Friend ReadOnly Property Min As Decimal
        Get
            Return FormatToProperNumberOfDigits(_Min, True, False)
        End Get
    End Property

#Region "Constructors"
    Public Sub New()
        'This constructor is required so it initializes the class variables to their default values.
    End Sub

    ''' <summary>
    ''' Restores a saved layer. Me.New() runs first, so any field the string does not set keeps its
    ''' default. A null or empty string returns with every default, including AutoChooseParameter
    ''' left True. Fields 0 to 7 are layer settings, field 8 is the color map, and fields 9 to 22
    ''' are animation settings located through AnimationSettings.AnimDataField. A string with fewer
    ''' fields throws an index error.
    ''' </summary>
    Public Sub New(ByVal BuildStr As String)
        Me.New()

        If String.IsNullOrEmpty(BuildStr) Then
            Exit Sub
        End If

        Dim SplitStrings = BuildStr.Split("|"c)
        'Get each portion of the data.
        ColorOption = CInt(SplitStrings(0))
        DisplayAbsValue = CBool(SplitStrings(1))
        Group = CInt(SplitStrings(2))
        ParamID = CInt(SplitStrings(3))
        Units = SplitStrings(4)
        AddValueToWorkspace = CBool(SplitStrings(5))
        UserInputExists = CBool(SplitStrings(6))
        NumberOfConditions = CInt(SplitStrings(7))

        'Setting up color map is expensive process: it has to go through all pipes comparing values. So we use the pre-saved values.
        Dim splitColorMap = SplitStrings(8).Split(","c)
        ' Color-map entries are comma-separated, each in the form "oleColor:operator:threshold".
        ' Empty pieces, such as the one left by a trailing comma, are skipped.
        For Each str As String In splitColorMap
            If String.IsNullOrEmpty(str) Then
                Continue For
            End If
            Dim colorMapValue = str.Split(":"c)
            ColorMap.Add(New AFTHSLColor(System.Drawing.ColorTranslator.FromOle(CInt(colorMapValue(0)))), System.Tuple.Create(CType(CInt(colorMapValue(1)), Operators), CSingle(colorMapValue(2), False, False)))
        Next

        ' Animation fields are found by enum value rather than by reading order: IsAnimLayer is
        ' index 9, Parameter is 10, and so on up to ParamString at 22.
        IsAnimLayer = CBool(SplitStrings(CInt(AnimationSettings.AnimDataField.IsAnimLayer)))
        AnimSettings.AnimParameter = CType(SplitStrings(CInt(AnimationSettings.AnimDataField.Parameter)), transFilePipeEnum)
        AnimSettings.AnimParamUnits = SplitStrings(CInt(AnimationSettings.AnimDataField.Units))
        AnimSettings.DataType = CInt(SplitStrings(CInt(AnimationSettings.AnimDataField.Type)))
        AnimSettings.UseGradient = CBool(SplitStrings(CInt(AnimationSettings.AnimDataField.Gradient)))
        AnimSettings.ShowBorders = CBool(SplitStrings(CInt(AnimationSettings.AnimDataField.Borders)))
        AnimSettings.ShowLines = CBool(SplitStrings(CInt(AnimationSettings.AnimDataField.JctLines)))
        AnimSettings.PipeThickness = CInt(SplitStrings(CInt(AnimationSettings.AnimDataField.PipeThick)))
        AnimSettings.JunctionSize = CInt(SplitStrings(CInt(AnimationSettings.AnimDataField.JctSize)))
        AnimSettings.AutoScale = CBool(SplitStrings(CInt(AnimationSettings.AnimDataField.AutoScale)))
        AnimSettings.InvertScale = CBool(SplitStrings(CInt(AnimationSettings.AnimDataField.Invert)))
        AnimSettings.ScaleMax = CSng(SplitStrings(CInt(AnimationSettings.AnimDataField.Max)))
        AnimSettings.ScaleMin = CSng(SplitStrings(CInt(AnimationSettings.AnimDataField.Min)))
        AnimSettings.AnimParamString = SplitStrings(CInt(AnimationSettings.AnimDataField.ParamString))

        ' Only reached for a non-empty string, so a restored layer never re-chooses its parameter
        ' automatically.
        AutoChooseParameter = False 'If loading from string, ether we saved and returned, or user declared it already.
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Rebuilds ColorMap from scratch. If the user edited rows, it asks first and leaves the map
    ''' untouched on No. Otherwise it refreshes the range and then, only when the parameter is an
    ''' input type or output exists, gives each value from GetColorMapIntervals one color. In every
    ''' other case the map is left empty.
    ''' </summary>
    Friend Sub GenerateColorMap()
        If UserInputExists Then
            Dim Message As String = "Automatically generating color map will erase user-edited rows. Continue?"
            If ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0) = MsgBoxResult.No Then
                Exit Sub
            End If
            UserInputExists = False
        End If

        ColorMap.Clear()

        RefreshMaxMinValues()

        Dim arr = GetOutputParamGroupFromGroupNumber(Group)

        'Add new random color spectrum
        If arr(Math.Abs(ParamID)).InputType OrElse ComponentData.OutputData.IsThereOutput Then
            Dim currentOperator As Operators = Operators.GreaterThan
            ' The hue step spreads 160 across the conditions: with NumberOfConditions = 5 the step
            ' is 160 / 4 = 40. That step is passed to GetNextAutoColor together with the previous
            ' color.
            Dim currMaxForCalcs As Single = CSng(NumberOfConditions)
            Dim adjCurrMaxForCalcs As Single = currMaxForCalcs - 1
            Dim hueStep As Single = 160 / (adjCurrMaxForCalcs)

            Dim valueList As List(Of Single) = GetColorMapIntervals()
            ' AFTColor starts as Nothing, so the first GetNextAutoColor call receives no previous
            ' color. Each later call receives the color returned before it.
            Dim AFTColor As AFTHSLColor
            For Each value As Single In valueList
                AFTColor = GetNextAutoColor(hueStep, AFTColor)
                Dim newkey As New AFTHSLColor
                ' Copying gives each map key its own object, separate from AFTColor, which is
                ' handed back into the next GetNextAutoColor call.
                newkey.CopyMeFrom(AFTColor)

                ' Every threshold uses "greater than", except an entry whose value equals the last
                ' interval, which uses "greater than or equal".
                If value = valueList(valueList.Count - 1) Then
                    currentOperator = Operators.GreaterThanEqual
                Else
                    currentOperator = Operators.GreaterThan
                End If

                ColorMap.Add(newkey, System.Tuple.Create(currentOperator, value))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills one value per pipe (indices 1 to MaxPipeIndex) for the chosen parameter, then keeps
    ''' the largest and smallest valid values as _Max and _Min. Input-type parameters come from
    ''' GetPipeOutputVars. Results come from the transient output file, which is opened here if
    ''' needed and closed before the scan.
    ''' </summary>
    Friend Sub RefreshMaxMinValues()
        'Initialize values
        Dim transFilePipeValues(MaxPipeIndex) As Double
        Dim transFileTopPipeValues(MaxPipeIndex) As Single
        Dim transFileBotPipeValues(MaxPipeIndex) As Single

        Dim animparam As transFilePipeEnum
        Dim pindex As Integer
        Dim p As Integer
        Dim pos As Integer = -1
        Dim ti As Integer

        Dim GroupArr() As OutputParameter = GetOutputParamGroupFromGroupNumber(Group)

        'If param has no values or out file does not exist then set max and min to 0 and quit
        If (Not GroupArr(Math.Abs(ParamID)).InputType And Not OutputData.IsThereOutput) Then
            _Max = 0
            _Min = 0

            Exit Sub
        Else

            If GroupArr(Math.Abs(ParamID)).InputType Then 'This includes pipe related parameters that have been changed by controls, and sliders layers.
                GetPipeOutputVars(transFilePipeValues, ParamID, Units, 0, True, True, pos, False)
            Else 'Results that are read from ms input. GolbalTransOutFile should have been setup for the layer.
                If Not GlobalDeclarations.TransOutFile.FileIsOpen Then
                    CloseMSOutputFiles()
                    GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False) 'This will also set the timestep to last timestep if not set.
                End If

                If Group = ComponentData.OutputParamGroupEnum.paramGroupPipe Then
                    GetPipeOutputVars(transFilePipeValues, ParamID, Units, 0, False, True, pos, SolveMod.UseOutputFileOnly)
                ElseIf Group = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If Not GlobalDeclarations.TransOutFile.FileIsOpen Then
                        CloseMSOutputFiles()
                        GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False) 'This will also set the timestep to last timestep if not set.
                    End If
                    'Array needs file index numbers
                    For p = 1 To MaxPipeIndex
                        pindex = SolveMod.GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, PipeObj(p).Number, 0)
                    Next p
                ElseIf Group = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteadyMOC) Then
                    animparam = CType(Math.Abs(ParamID), GlobalDeclarations.transFilePipeEnum)

                    If Not GlobalDeclarations.TransOutFile.FileIsOpen Then
                        GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False) 'This will also set the timestep to last timestep if not set.
                    End If

                    ' For water-hammer or steady MOC results, each pipe gets its overall extreme:
                    ' the maximum when ParamID is positive, the minimum when it is negative.
                    For p = 1 To MaxPipeIndex
                        If ParamID > 0 Then
                            transFilePipeValues(p) = GlobalDeclarations.TransOutFile.GetMaxMinWHValueOverall(animparam, PipeObj(p).Number, ti, MaxMinEnum.MaxFlag, Units, False)
                        Else
                            transFilePipeValues(p) = GlobalDeclarations.TransOutFile.GetMaxMinWHValueOverall(animparam, PipeObj(p).Number, ti, MaxMinEnum.MinFlag, Units, False)
                        End If
                    Next p

                End If

                ' Closed on every result path, even when the file was already open before this
                ' call.
                GlobalDeclarations.TransOutFile.CloseFile(False)

            End If
            'Find max and min
            Dim maxVal As Single = Single.MinValue, minVal As Single = Single.MaxValue
            If GroupArr(Math.Abs(ParamID)).InputType Or Not (Group = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                For p = 1 To MaxPipeIndex
                    ' Values at or below GetSpecialOutputFlags(0, True) are treated as flags and
                    ' left out of the range.
                    If transFilePipeValues(p) > GetSpecialOutputFlags(0, True) Then
                        If maxVal < transFilePipeValues(p) Then maxVal = CSng(transFilePipeValues(p))
                        If minVal > transFilePipeValues(p) Then minVal = CSng(transFilePipeValues(p))
                    End If
                Next p
            Else
                For p = 1 To MaxPipeIndex
                    If transFileTopPipeValues(p) > GetSpecialOutputFlags(0, True) Then If maxVal < transFileTopPipeValues(p) Then maxVal = transFileTopPipeValues(p)
                    If transFileBotPipeValues(p) > GetSpecialOutputFlags(0, True) Then If minVal > transFileBotPipeValues(p) Then minVal = transFileBotPipeValues(p)
                Next p
            End If

            ' If maxVal is still Single.MinValue, no pipe had a valid value, so the range falls
            ' back to 0 and 0.
            If maxVal > Single.MinValue Then
                _Max = maxVal
                _Min = minVal
            Else
                _Max = 0
                _Min = 0
            End If

            ' With absolute display, a non-positive minimum is replaced by its magnitude, and the
            ' ends are swapped if it now exceeds the maximum. For example, min -8 and max 5 become
            ' min 5 and max 8, while min -2 and max 5 become min 2 and max 5.
            If DisplayAbsValue Then
                If _Min <= 0 Then
                    _Min = Math.Abs(_Min)
                    If _Min > _Max Then
                        Dim tmpVal As Single = _Max
                        _Max = _Min
                        _Min = tmpVal
                    End If
                End If
            End If
        End If

    End Sub

#End Region
End Class
End Module
