Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid.Classic

Partial Module Graphics

  Partial Friend Class ColorMapInfo

    Private Function GetColorMapIntervals() As List(Of Single)
      ' This function returns a list of the colormap intervals. The first value in the list will be the minimum value
      ' that gets applied to the map.
      '
      '  We must figure out how big the increment is per interval
      Dim ReturnValue As New List(Of Single)
      Dim LowerThreshold As Single = 0
      Dim i As Integer = 0

      ' The interval width is the full range split evenly across the conditions; for example,
      ' Max 100, Min 0 and 5 conditions give 20. A NumberOfConditions of 0 divides a Single by
      ' zero, which gives Infinity or NaN rather than raising an error.
      LowerThreshold = (_Max - _Min) / NumberOfConditions
      LowerThreshold = CType(FormattedNumber(LowerThreshold, LowerThreshold, LowerThreshold, GlobalLayerSettings.NumDigits), Single)
      '  Add the first (smallest) value to the list
      ReturnValue.Add(CType(FormatToProperNumberOfDigits(_Min, True), Single))
      ' With 1 condition or fewer the loop does not run, so the list holds only the minimum.
      ' Each step is rounded up again, so in the example the list is 0, 20, 40, 60, 80. The
      ' maximum itself never appears.
      For i = 1 To NumberOfConditions - 1
        ReturnValue.Add(CType(FormatToProperNumberOfDigits(ReturnValue(i - 1) + LowerThreshold), Single))
      Next
      '  Reorder the list since we are generating the map based on the largest value.
      ReturnValue.Reverse()
      Return ReturnValue
    End Function

    ''' <summary>
    ''' Keeps GlobalLayerSettings.NumDigits significant digits. IsMin rounds down, otherwise the
    ''' value rounds up, and RoundUpOrDown rounds to nearest instead. For example, with 3 digits,
    ''' 12345.6 gives 12400, or 12300 as a minimum, and 0.004567 gives 0.00457.
    ''' </summary>
    Private Function FormatToProperNumberOfDigits(ByVal NumberIn As Single, Optional ByVal IsMin As Boolean = False, Optional ByVal RoundUpOrDown As Boolean = False) As Decimal
      '
      'This function takes a number and formats it in a way that makes sense based the the value (i.e. no more than the number of significant digits allowd).
      '
      Dim WorkNumber As Single = CType(NumberIn, Single)
      Dim WorkText As String = WorkNumber.ToString("0." & New String("#"c, 45))
      ' When the text has no decimal symbol, the whole length counts as the integer part, so
      ' 12345 gives a position of 5.
      Dim DecimalPosition As Integer = WorkText.IndexOf(DecimalSymbol)
      If DecimalPosition = -1 Then
        DecimalPosition = WorkText.Length
      End If
      Dim SigDigitsAfterDecimal As Integer = WorkText.Length - DecimalPosition

      ' Negative values also take this branch, so they keep digits counted after the decimal
      ' point rather than being clipped by integer digits.
      If WorkNumber < 1 Then '  Need to do the conversion in the other direction
        'We have to figure out how many digits between the decimal point and the first non-zero value.
        'This is done to do the rounding in the proper place.
        Dim ZeroDigitCount As Integer = 0
        Dim DecimalCount As Integer
        Dim MyString As String
        Dim LetterCount As Integer
        If WorkText.IndexOf(DecimalSymbol) >= 0 Then
          MyString = WorkText.Substring(WorkText.IndexOf(DecimalSymbol) + 1)
          For LetterCount = 0 To MyString.Length - 1
            ' The scan stops at the first nonzero digit after the decimal point. ZeroDigitCount
            ' is how many leading zeros come before it, for example 2 for 0.004567.
            If CInt(MyString(LetterCount).ToString) = 0 Then
              ZeroDigitCount += 1
            Else
              Exit For
            End If
          Next
        End If
        'We then need to know how many sig digits we want to keep after the decimal point (NumDigits).
        DecimalCount = ZeroDigitCount + GlobalLayerSettings.NumDigits
        'We multiply the number by the that count multiplied by 10 because the decimal place ends way down to the
        'left after dividing, therefore we need to multiply the number to move the decimal point to the right the
        'proper number of times before doing the rounding.
        WorkNumber = CType(WorkNumber * 10 ^ DecimalCount, Single)
        If Not RoundUpOrDown Then
          If IsMin Then
            WorkNumber = CType(Math.Floor(WorkNumber), Single)
          Else
            WorkNumber = CType(Math.Ceiling(WorkNumber), Single)
          End If
        Else
          WorkNumber = CType(Math.Round(WorkNumber), Single)
        End If

        '  Round up so it makes for a nice number.
        '  Now that the number is rounded. We set the result back to its proper location.
        WorkNumber = CType(WorkNumber / 10 ^ DecimalCount, Single)
      Else '  One or greater. Usually in the tens of thousnads so just the last decimal value needs to go
        '  Need to see how many digits we want to keep
        Dim DigitsToKeep As Integer = GlobalLayerSettings.NumDigits
        '  We need to know how many digits are before the decimal place so we know how many to clip
        Dim DecimalCount As Integer = DecimalPosition - DigitsToKeep
        '  Now we do the proper Clipping by dividing by the proper exponent
        WorkNumber = CType(WorkNumber / 10 ^ DecimalCount, Single)
        '  Round up so it makes for a nice number.
        If Not RoundUpOrDown Then
          If IsMin Then
            WorkNumber = CType(Math.Floor(WorkNumber), Single)
          Else
            WorkNumber = CType(Math.Ceiling(WorkNumber), Single)
          End If
        Else
          WorkNumber = CType(Math.Round(WorkNumber), Single)
        End If

        '  Set back to proper size
        WorkNumber = CType(WorkNumber * 10 ^ DecimalCount, Single)
      End If
      FormatToProperNumberOfDigits = CType(WorkNumber, Decimal)
    End Function

    ''' <summary>
    ''' When NextColor is given, that same object is changed and returned, so the caller's
    ''' instance changes too.
    ''' </summary>
    Private Function GetNextAutoColor(ByVal HueOffset As Single, ByVal NextColor As AFTHSLColor) As AFTHSLColor
      '
      'This function uses the Hue value from the HSL color structure to rotate around the color wheel.
      '  The next color is simply the hue of the last color + 1. This assures that the colors are not
      '  duplicated until after you have gone through the total number of colors.
      If NextColor Is Nothing Then
        NextColor = New AFTHSLColor(0, 240, 120)
        Return NextColor
      Else
        NextColor.Hue = NextColor.Hue + HueOffset
        Return NextColor
      End If
    End Function

    ''' <summary>
    ''' ColorMapIndex is a position in the dictionary's key enumeration. LoadColorMapIntoGrid adds
    ''' rows in that same order after the header row. An index past the end is ignored and the
    ''' edit flag is left untouched.
    ''' </summary>
    Friend Sub UserEditColorMap(ByVal EditType As UserEditType, ByVal ColorMapIndex As Integer, ByVal EditValue As Object)
      '  This function updates the colormap for edits to the color map made by the user.
      '
      Dim KeyByIndex As AFTHSLColor
      If EditType <> UserEditType.AddRow Then 'for AddRow operation KeyByIndex is not used
        If ColorMapIndex >= ColorMap.Count Then
          Exit Sub
        End If
        KeyByIndex = ColorMap.Keys(ColorMapIndex)
      End If
      '  Preserve original UserInputExists value in case we don't actually change the map
      Dim OriginalUserInputExists As Boolean = UserInputExists
      '  Indicate that the user has edited this map.
      UserInputExists = True
      '  Do the edit
      Select Case EditType
        Case UserEditType.Operand
          Dim EditedOperator As Operators = CType(EditValue, Operators)
          ColorMap(KeyByIndex) = Tuple.Create(EditedOperator, ColorMap(KeyByIndex).Item2)
        Case UserEditType.Value
          Dim EditedValue As Single = CType(EditValue, Single)
          ColorMap(KeyByIndex) = Tuple.Create(ColorMap(KeyByIndex).Item1, EditedValue)
        Case UserEditType.Color

          ' If EditedColor equals another existing key, Add throws after the old entry has
          ' already been removed, and the row is lost.
          Dim EditedColor As AFTHSLColor = CType(EditValue, AFTHSLColor)
          '  We have to remove and add back with the new color because color is the key
          Dim TempValues As Tuple(Of Operators, Single) = ColorMap(KeyByIndex)
          ColorMap.Remove(KeyByIndex)
          ColorMap.Add(EditedColor, TempValues)
        Case UserEditType.AddRow
          '  Increment for the new row
          NumberOfConditions += 1
          '  Create a new color for the next row using the best color method
          Dim NewColor As AFTHSLColor = GetNextBestUserColor()
          ' New rows start as "> 0". A color that is already a key makes Add throw after
          ' NumberOfConditions has been incremented.
          ColorMap.Add(NewColor, Tuple.Create(Operators.GreaterThan, CSng(0)))
        Case UserEditType.RemoveRow
          '  Reset. We go back to the original condition.
          UserInputExists = OriginalUserInputExists
          NumberOfConditions -= 1
          ColorMap.Remove(KeyByIndex)
        ' Only the colors change order; each operator and value stays in its position. For
        ' example, red >80, green >40, blue >0 becomes blue >80, green >40, red >0. The colors
        ' are copied, so the new keys are new objects.
        Case UserEditType.ReverseColors
          '  New a unique list.
          Dim ColorList As New List(Of AFTHSLColor)
          Dim OperatorList As New List(Of Tuple(Of Operators, Single))
          For Each SortKey As AFTHSLColor In ColorMap.Keys
            Dim CM As New AFTHSLColor
            CM.CopyMeFrom(SortKey)
            ColorList.Add(CM)
            OperatorList.Add(ColorMap(SortKey))
          Next
          ColorList.Reverse()
          ColorMap.Clear()
          For i As Integer = 0 To OperatorList.Count - 1
            ColorMap.Add(ColorList(i), OperatorList(i))
          Next
      End Select
    End Sub

    ''' <summary>
    ''' Grid layout: column 0 is hidden, column 1 holds the operator, column 2 the value, and
    ''' column 3 shows the color as its back color.
    ''' </summary>
    Friend Sub LoadColorMapIntoGrid(ByVal GRD_ColorMap As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
      '
      '  This subroutine loads the color map into the workspace color map dialog
      '
      With GRD_ColorMap
        ' The grid is hidden while it is rebuilt, so it does not repaint after each added row.
        .Visible = False
        '  Get rid of all the rows except the first (That contains the column names
        Do Until .Rows = 1
          .RemoveItem()
        Loop
        '  Add each row of color map info into the grid
        For Each Key As AFTHSLColor In ColorMap.Keys
          ' The row text is tab-delimited, so the leading tab leaves column 0 empty.
          Dim GridRow As String = vbTab & OperatorText(ColorMap(Key).Item1) + vbTab +
                   CStr(ColorMap(Key).Item2) & vbTab
          .AddItem(GridRow)
          'Convert to an RGB color and check the cell color.
          Dim tmpColor As Integer = ColorTranslator.ToOle(CType(Key, Color))
          .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 3) = ColorTranslator.FromOle(tmpColor)
        Next
        .AutoSizeCols()
        ' These widths are set after AutoSizeCols so that they override the automatic sizing.
        .ColWidth(0) = 0
        .ColWidth(1) = 35
        .Visible = True
      End With
    End Sub

    Friend Shared Function OperatorText(ByVal OperatorIn As Graphics.ColorMapInfo.Operators) As String
      '
      'This function outputs the text of the operator based on the operator passed to it.
      '
      Select Case OperatorIn
        Case Operators.Equal
          Return "="
        Case Operators.GreaterThan
          Return ">"
        Case Operators.GreaterThanEqual
          Return ">="
        Case Operators.LessThan
          Return "<"
        Case Operators.LessThanEqual
          Return "<="
        Case Else
          ' Operators without text, and values outside the enum, show as an empty cell.
          Return ""
      End Select
    End Function

    Friend Sub ApplyMapOrAnimationToWorkspace(Optional ByVal RegenerateMapIfNotUserDefined As Boolean = False)
      'Because this procedure can be called after a Undo or Redo operation, ensure the required parts of the
      '  Solution have been completed (via SolvePhaseCompleted) before applying a color/animation map.

      If IsAnimLayer Then
        'If an analysis is complete and the simulation is a WH transient run, need to load / apply animation colors to workspace
        'If only a steady state wh analysis or no analysis-in-progress, apply the LAYER COLORS only to the workspace (must turn off the animation steps)
        If OutputData.IsThereOutput AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
          ' Animation colors apply only when transient WH output exists. Otherwise any running
          ' animation is cancelled and the plain layer colors are restored.
          ApplyAnimationToWorkspace(CType(FORMWorkspace.CurrentAnimStep, Integer))
        Else
          If FORMWorkspace.WSAnimationWorker.IsBusy Then
            FORMWorkspace.WSAnimationWorker.CancelAsync()
            FORMWorkspace.SetWorkspaceAnimation(True)
          End If
          ResetAnimBarAndLabels()
          ApplyPipeAndJunctionLayers()
        End If
      Else
        ' The map is regenerated only while the user has not edited it, so edits survive a
        ' refresh. Note that it acts on the current layer's ColorMapInfo, which need not be this
        ' instance.
        If RegenerateMapIfNotUserDefined Then
          If FORMMDI.WorkspaceLayers.CurrentColorMapLayerID > 0 Then
            If Not ColorMapInfoByLayer(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID).UserInputExists Then
              ColorMapInfoByLayer(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID).GenerateColorMap()
            End If
          End If
        End If
        ApplyColorMapToWorkspace()
      End If
    End Sub

    ''' <summary>
    ''' TimeStep is passed on only when XTSEnabled; the default of -1 is used otherwise.
    ''' </summary>
    Friend Sub ApplyColorMapToWorkspace(Optional ByVal TimeStep As Integer = -1)
      '
      'This routine uses the generated color map, then "stamps" it on the network. In order to have a colormap the
      '      analysis must have been run in some way.
      '
      Dim PipeResults(MaxPipeIndex) As Double

      If Not TransOutFile.FileIsOpen Then
        CloseMSOutputFiles()
        TransOutFile.OpenFile(False, -1, False, False)
      End If
      'This check was being done is some subroutine. However, it can be done easier here and faster. There is no
      'reason to cycle through the code most of the time.
      Dim PipeOutputTypes As OutputParameter() = GetOutputParamGroupFromGroupNumber(Group)
      ' The pipe group and the XTS case read all pipe values here. The transient group reads
      ' each pipe's max or min inside the loop below.
      If (Group = OutputParamGroupEnum.paramGroupPipe) Or XTSEnabled Then
        ' Input parameters can be shown without analysis output.
        If PipeOutputTypes(ParamID).InputType Then
          GetPipeOutputVars(PipeResults, ParamID, Units, 0, True, True, -1, False)
        Else
          If Not OutputData.IsThereOutput Or FORMMDI.WorkspaceLayers.CurrentColorMapLayerID <= 0 Then
            '  No output or color map yet get rid of all the colors on the network
            For pipeIndex As Integer = 1 To MaxPipeIndex
              If PipeObj(pipeIndex).GoPipe.VisibleInLayer Then
                PipeObj(pipeIndex).GoPipe.LayerColor = Color.Gray
              End If
              PipeObj(pipeIndex).WSLabelColor = WorkspacePref.PipeLabelColor
              PipeObj(pipeIndex).UpdateLabel(True)
            Next
            '  Update the WS Colormap dialog (colormap tab), if currently displayed, with the change
            LoadColorMapLegend(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID)
            ApplyPipeAndJunctionLayers()
            Exit Sub
          ElseIf XTSEnabled Then
            GetPipeOutputVars(PipeResults, ParamID, Units, 0, False, True, TimeStep, UseOutputFileOnly)
          Else
            GetPipeOutputVars(PipeResults, ParamID, Units, 0, False, True, -1, UseOutputFileOnly)
          End If
        End If
      Else
        '  Animation map vs colormap initialization and not rerun. We don't have to stamp it because
        '    the layer colors have already been applied to the graphic objects. The info has been
        '    calculated in a different fashion.
        If Not (FORMMDI.WorkspaceLayers.CurrentColorMapLayerID > 0 AndAlso OutputData.IsThereOutput = True) OrElse
               FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientWH Then
          '  Returning analysis and different color map type. Reset the colors
          For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).GoPipe.VisibleInLayer Then
              PipeObj(PipeIndex).GoPipe.LayerColor = Color.Gray
            End If
          Next
          '  Update the WS Colormap dialog (colormap tab), if currently displayed, with the change
          LoadColorMapLegend(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID)
          Exit Sub
        End If
      End If
      '  Redraw the layer
      ApplyPipeAndJunctionLayers()
      '  Set the color to gray first. This handles unconnected pipes. Their color will be grey in the
      '  colormap.
      For PipeIndex As Integer = 1 To MaxPipeIndex
        If PipeObj(PipeIndex).GoPipe.VisibleInLayer Then
          PipeObj(PipeIndex).GoPipe.LayerColor = Color.Gray
        End If
      Next
      '  Loop through all of the pipes and figure out what color they should be.
      If Not PipeOutputTypes(Math.Abs(ParamID)).InputType And Not OutputData.IsThereOutput Then
        '  There is no output in the history-file for the input parameters. This mainly occurs in pump elements.
        LoadColorMapLegend(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID)
        TransOutFile.CloseFile(False)
        Exit Sub
      End If
      Dim PipeValue As Double
      Dim SelectedColor As AFTHSLColor
      Dim MaxMinTimeIndex As Long
      For PipeIndex As Integer = 1 To MaxPipeIndex
        If Not PipeObj(PipeIndex).GoPipe.VisibleInLayer Then
          Continue For ' Do not display a layer if it is off in the Layer Tab
        End If

        ' A positive ParamID takes each pipe's overall maximum and a negative one its minimum,
        ' for parameter Abs(ParamID).
        If Group = OutputParamGroupEnum.paramGroupPipeTransient Then
          '   PipeResults is a list of the Max or Min values for transient run colormaps.
          '   The other two count on the diagram elements to update input data values.
          PipeResults(PipeIndex) = TransOutFile.GetMaxMinWHValueOverall(CType(Math.Abs(ParamID), transFilePipeEnum),
                PipeObj(PipeIndex).Number, MaxMinTimeIndex, If(ParamID > 0, MaxMinEnum.MaxFlag, MaxMinEnum.MinFlag), Units, False)
        End If
        '  We must check for the filler values for disconnected pipes in a time-step.
        If PipeResults(PipeIndex) > GetSpecialOutputFlags(0, False) Then
          PipeValue = PipeResults(PipeIndex)
          If DisplayAbsValue Then
            PipeValue = Math.Abs(PipeValue)
          End If
        Else
          '  This pipe has a special output flag, make it gray and set the result to Nan
          PipeValue = Double.NaN
        End If
        '  Figure out the color
        SelectedColor = Nothing
        ' Conditions are tested in key order and the first match wins, so the order set by
        ' GetColorMapIntervals or by user edits decides overlapping ranges.
        For Each Key As AFTHSLColor In ColorMap.Keys
          ' SelectedColor stays Nothing here, so the pipe keeps the gray set above.
          If Double.IsNaN(PipeValue) Then
            '  Special number, make it the layer color (gray)
            Key = CType(PipeObj(PipeIndex).GoPipe.LayerColor, AFTHSLColor)
            Exit For
          Else
            Dim ColorFound As Boolean = False
            ' Each value is rounded up to NumDigits significant digits before it is compared,
            ' the same rounding used for the thresholds. For example, 12345.6 becomes 12400 and
            ' so satisfies ">= 12400".
            PipeValue = CType(FormatToProperNumberOfDigits(CType(PipeValue, Single)), Double)
            Select Case ColorMap(Key).Item1
              Case Operators.GreaterThan
                If PipeValue > ColorMap(Key).Item2 Then
                  ColorFound = True
                End If
              Case Operators.GreaterThanEqual
                If PipeValue >= ColorMap(Key).Item2 Then
                  ColorFound = True
                End If
              Case Operators.Equal
                If PipeValue = ColorMap(Key).Item2 Then
                  ColorFound = True
                End If
              Case Operators.LessThan
                If PipeValue < ColorMap(Key).Item2 Then
                  ColorFound = True
                End If
              Case Operators.LessThanEqual
                If PipeValue <= ColorMap(Key).Item2 Then
                  ColorFound = True
                End If
            End Select
            If ColorFound Then
              SelectedColor = Key
              Exit For
            End If
          End If
        Next
        '  Set the color
        PipeObj(PipeIndex).WSLabelColor = WorkspacePref.PipeLabelColor
        If Not (SelectedColor Is Nothing) Then
          Dim OleColor As Integer = ColorTranslator.ToOle(SelectedColor)
          Dim NETColor As Color = ColorTranslator.FromOle(OleColor)
          ' Without a match, the pipe keeps gray and the label keeps the preference color.
          If (ColorOption = ColorOptions.Both) Or (ColorOption = ColorOptions.Pipes) Then
            PipeObj(PipeIndex).GoPipe.LayerColor = NETColor
          End If
          If (ColorOption = ColorOptions.Both) Or (ColorOption = ColorOptions.Labels) Then
            PipeObj(PipeIndex).WSLabelColor = NETColor
          End If
        End If
        PipeObj(PipeIndex).UpdateLabel(True)
      Next
      TransOutFile.CloseFile(False)  ' In half of the cases was already open anyway
      '  Update the WS Colormap dialog (colormap tab), if currently displayed, with the change
      LoadColorMapLegend(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID)
      '  Redraw the layer
      FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    Friend Sub ApplyAnimationToWorkspace(Optional ByVal Timestep As Integer = 0)
      'First Update required pipe output for animation.
      If AnimSettings Is Nothing Then Exit Sub
      ' Other data types leave the pipe colors as they are.
      Select Case AnimSettings.DataType
        Case AnimDataTypeEnum.ActualWH, AnimDataTypeEnum.RelChange
          CalculatePipeValuesAnimate(Timestep)
        Case AnimDataTypeEnum.MaxWH, AnimDataTypeEnum.MinWH
          CalculatePipeValuesForMaxOrMin()
      End Select
      'Update the junction sizes
      For Each VNode As JunctionCommon In JctObj
        If Not VNode Is Nothing Then
          VNode.ImageSize = AnimSettings.JunctionSize * 10
        End If
      Next
      'update the animation and map legends
      LoadAnimationLegends(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID)
      'Redraw the layer
      FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    Private Sub CalculatePipeValuesAnimate(ByVal PipeAnimationCurrentStep As Long)
      'Extract values for visual pipes for animation.
      Dim TimeIndex As Long = CType(PipeAnimationCurrentStep, Long)
      Dim ConvFactor As Single = 1
      Dim ConvOffset As Single = 0
      Dim NeedsAmbientPressureToConvert As Boolean = False
      ' Other output files are closed before the transient file is opened, and Finally always
      ' closes it again. A failure on any pipe stops the pass silently; pipes already processed
      ' keep their new colors.
      CloseMSOutputFiles()
      TransOutFile.OpenFile(False, -1, False, False)
      Try
        Dim PipesNotToAnimate As New List(Of Integer)
        For Each P As Integer In VisualOutput.AnimatePipeTagsDisabled
          PipesNotToAnimate.Add(PipeIndexFromTag(P))
        Next
        FORMVisual.SetUnitConversionFactors(AnimSettings.AnimParameter, AnimSettings.AnimParamUnits, ConvFactor, ConvOffset)

        ' Pressure units that are not absolute need the ambient pressure at each segment to
        ' convert, so it is looked up and stored per segment.
        If IsUnitsInFamily(6, AnimSettings.AnimParamUnits) AndAlso Not IsPressAbsolute(AnimSettings.AnimParamUnits) Then
          NeedsAmbientPressureToConvert = True
        End If

        ' Relative change needs the steady-state values at time index 0, already in display
        ' units. They are stored per pipe and subtracted from each step below.
        If (AnimSettings.DataType = AnimDataTypeEnum.RelChange) Then
          'Get the steady state value (TimeIndex = 0)
          'We are only going to track from the first pipe index to the last pipe index. This will be by segment. This may
          'have to be changed in the future such that each segment is tracked, separately by pipe.
          'Hopefully, it will keep us out of trouble.
          Dim NumberOfSegments As Integer
          Dim SSValue() As Single

          For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipesNotToAnimate.Contains(PipeIndex) Then
              Continue For
            End If
            '  Initialize SSValues
            PipeObj(PipeIndex).VRAnimateFilePipeIndex = CType(TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeIndex).Number, 0), Integer)
            If Not TransOutFile.GetPipeWHValuesForEntirePipe(AnimSettings.AnimParameter, PipeObj(PipeIndex).Number, 0, NumberOfSegments, SSValue, PipeObj(PipeIndex).VRAnimateFilePipeIndex) Then
              Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
            End If
            ' ReDim with NumberOfSegments allocates one extra element; only indices 0 to
            ' NumberOfSegments - 1 are used.
            ReDim PipeObj(PipeIndex).VRAnimateSSVal(NumberOfSegments)
            If NeedsAmbientPressureToConvert Then
              ReDim PipeObj(PipeIndex).VRAnimatePAmb(NumberOfSegments)
            End If
            For SegmentIndex As Long = 0 To NumberOfSegments - 1
              If NeedsAmbientPressureToConvert Then
                PipeObj(PipeIndex).VRAnimatePAmb(CInt(SegmentIndex)) = CType(TransOutFile.GetPAmbientTransValue(TransOutFile.GetPipeZSecElev(PipeObj(PipeIndex).VRAnimateFilePipeIndex, CInt(SegmentIndex))), Single)
                PipeObj(PipeIndex).VRAnimateSSVal(CInt(SegmentIndex)) = ConvertPressure(SSValue(CInt(SegmentIndex)),
                UnitFamily(6).BaseUnit, AnimSettings.AnimParamUnits, PipeObj(PipeIndex).VRAnimatePAmb(CInt(SegmentIndex)))
              Else
                PipeObj(PipeIndex).VRAnimateSSVal(CInt(SegmentIndex)) = SSValue(CInt(SegmentIndex)) * ConvFactor + ConvOffset
              End If
            Next SegmentIndex
          Next PipeIndex
        Else 'This search handles AnimDataType.ActualWH
          Dim NumberOfSegments As Integer
          Dim SSValue() As Single
          For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipesNotToAnimate.Contains(PipeIndex) Then
              Continue For
            End If
            PipeObj(PipeIndex).VRAnimateFilePipeIndex = CType(TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeIndex).Number, 0), Integer)
            ' Only NumberOfSegments and the file pipe index are used from this call. The values
            ' themselves are read again below for the animated parameter.
            If Not TransOutFile.GetPipeWHValuesForEntirePipe(CType(-1, transFilePipeEnum), PipeObj(PipeIndex).Number, TimeIndex, NumberOfSegments, SSValue, PipeObj(PipeIndex).VRAnimateFilePipeIndex) Then
              Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
            End If
            If NeedsAmbientPressureToConvert Then
              ReDim PipeObj(PipeIndex).VRAnimatePAmb(NumberOfSegments)
              For SegmentIndex As Long = 0 To NumberOfSegments - 1
                PipeObj(PipeIndex).VRAnimatePAmb(CInt(SegmentIndex)) = CType(TransOutFile.GetPAmbientTransValue(TransOutFile.GetPipeZSecElev(PipeObj(PipeIndex).VRAnimateFilePipeIndex, CInt(SegmentIndex))), Single)
              Next
            End If
          Next
        End If
        '   Now we have to calculate the layer colors for the scaled pipes. The layer colors for unscaled pipes will be transparent.
        '   That way the tic colors will show through. The layer colors of the scaled pipes will be updated each time the
        '   WH value changes.
        Dim PipeColorArray As New Dictionary(Of Integer, ColorBlend)
        For PipeIndex As Integer = 1 To MaxPipeIndex
          If PipesNotToAnimate.Contains(PipeIndex) Then
            Continue For
          End If
          '  Go through all of the pipes and calculate array of colors at each WH location in the pipe.
          Dim NumberOfSegments As Integer
          Dim SSValue() As Single
          If Not TransOutFile.GetPipeWHValuesForEntirePipe(AnimSettings.AnimParameter, PipeObj(PipeIndex).Number, TimeIndex, NumberOfSegments, SSValue, PipeObj(PipeIndex).VRAnimateFilePipeIndex) Then
            Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
          End If

          '  Now we have all of the WH values for a particular Pipe for each of the segments. Cycle
          '  through each segment determining its color
          Dim SegmentColors(NumberOfSegments - 1) As Color
          Dim SegmentLocations(NumberOfSegments - 1) As Single
          ' Segments are spread evenly from 0 to 1; for example, 5 segments sit at 0, 0.25, 0.5,
          ' 0.75 and 1. With a single segment, 1/0 gives Infinity, and the position is then
          ' overwritten with 1.
          Dim SegmentDist As Single = CType(1 / (NumberOfSegments - 1), Single)
          Dim CurrentLow As Single = 0
          If AnimSettings.DataType = AnimDataTypeEnum.RelChange Then
            For SegmentIndex As Integer = 0 To NumberOfSegments - 1
              '  Calculate the "animation result = dispaly Value-SSValue"
              If NeedsAmbientPressureToConvert Then
                SSValue(SegmentIndex) = ConvertPressure(SSValue(SegmentIndex),
                      UnitFamily(6).BaseUnit, AnimSettings.AnimParamUnits,
                      PipeObj(PipeIndex).VRAnimatePAmb(SegmentIndex)) - PipeObj(PipeIndex).VRAnimateSSVal(SegmentIndex)
              Else
                ' The animation value is the current value minus the steady-state value, with
                ' both in display units.
                SSValue(SegmentIndex) = (SSValue(SegmentIndex) * ConvFactor + ConvOffset) - PipeObj(PipeIndex).VRAnimateSSVal(SegmentIndex)
              End If
              SegmentColors(SegmentIndex) = SelectColorFromSpectrum(AnimSettings.AnimColors, CSng(SSValue(SegmentIndex)),
                    AnimSettings.ScaleMin, AnimSettings.ScaleMax)
              SegmentLocations(SegmentIndex) = CurrentLow
              CurrentLow += SegmentDist
            Next
          Else
            For SegmentIndex As Integer = 0 To NumberOfSegments - 1
              If NeedsAmbientPressureToConvert Then
                SSValue(SegmentIndex) = ConvertPressure(SSValue(SegmentIndex),
                      UnitFamily(6).BaseUnit, AnimSettings.AnimParamUnits, PipeObj(PipeIndex).VRAnimatePAmb(SegmentIndex))
              Else
                SSValue(SegmentIndex) = SSValue(SegmentIndex) * ConvFactor + ConvOffset
              End If
              SegmentColors(SegmentIndex) = SelectColorFromSpectrum(AnimSettings.AnimColors, CSng(SSValue(SegmentIndex)),
                    AnimSettings.ScaleMin, AnimSettings.ScaleMax)
              SegmentLocations(SegmentIndex) = CurrentLow
              CurrentLow += SegmentDist
            Next
          End If
          If SegmentLocations.Length > 0 Then
            ' Summing the Single steps can drift away from 1, and a gradient blend expects its
            ' last position to be exactly 1.
            SegmentLocations(SegmentLocations.Length - 1) = 1
          End If
          PipeObj(PipeIndex).GoPipe.ColorBlend = New ColorBlend(SegmentColors.Length)
          PipeObj(PipeIndex).GoPipe.ColorBlend.Colors = SegmentColors
          PipeObj(PipeIndex).GoPipe.ColorBlend.Positions = SegmentLocations
          'These pipes were unable to animate, therefore make their pipe color WorkspacePref.PipeColor.
          If PipesUnableToAnimate.Contains(PipeObj(PipeIndex).Number) Then
            PipeObj(PipeIndex).GoPipe.LayerColor = WorkspacePref.PipeColor
          Else
            ' A transparent layer color lets the segment blend show through. Pipes listed as
            ' unable to animate use the preference pipe color instead.
            PipeObj(PipeIndex).GoPipe.LayerColor = Color.Transparent
          End If
        Next
      Catch ex As Exception
      Finally
        TransOutFile.CloseFile(False) '  In half of the cases was already open anyway
      End Try
    End Sub
  End Class
End Module
