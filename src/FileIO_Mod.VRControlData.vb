Option Strict Off
Option Explicit On

Partial Module FileIO_Mod

    ''' <summary>
    ''' Fills the visual report settings record from the saved input file, one keyed line at a
    ''' time. A missing line leaves that setting at the value the record already held. Fonts,
    ''' colour maps, filters, label positions, background colour and animation options are all
    ''' read here.
    ''' </summary>
    Friend Sub BuildVRControlData(ByRef ScenarioIndex As Integer,
                                    ByRef LocalVRDataUDT As VisualPrefInfo,
                                 ByRef ParentShowDataInfo As String,
                                 ByRef ErrLocation As String)
        'builds the Visual Report graph control data structure by reading the userinp file

        Dim SumError As Integer
        Dim Ok As Integer
        Dim Localgraphstyle(100) As Integer
        Dim LocalConnectName(100) As String

        ' When running as the executable, a failing conversion skips to the next statement and
        ' the field keeps its previous value. Otherwise the error reaches the caller.
        If EXE_Mode Then On Error Resume Next

        ' Checked after each line read. Its value is passed on to the group parameter reads.
        SumError = False

        Dim Field As Single
        Dim Field2 As Integer
        Dim Line As String

        Dim LineType As String
        Dim StartChar As Integer
        Dim NumLines As Integer
        Dim BeforeParent As String
        Dim AfterParent As String
        Dim Param1 As String
        Dim Param2 As String
        Dim Item As Integer
        Dim i1 As Integer
        Dim LoopCount As Integer
        Dim TestStr As String
        Dim Level As Integer
        Dim StartChar2 As Integer
        Dim ErrNum As Integer
        Dim ErrNum2 As Integer
        Dim p1DataType As datasourceEnum
        Dim p2DataType As datasourceEnum


        StartChar = 0 'reading from start of line
        NumLines = 0 'counter for number of lines read in

        ErrLocation = "Building Visual Report Control Data"

        'get the input line between BeginVR and EndVR from the Userinp file
        LineType = "VRShowOptions"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        ' Every section reads its line and then applies it only when a line was found.
        If NumLines = 0 And SumError Then Exit Sub

        If NumLines > 0 Then
            If ParentShowDataInfo <> "" Then

                ' Field-by-field merge of this line with the parent string over 17 fields.
                ' Only the merged first field is cut to its last character; the rest are kept
                ' whole.
                StartChar = 1
                BeforeParent = Line
                StartChar2 = 1
                AfterParent = ParentShowDataInfo
                Item = 17 'this is the length of array ParentShowDataInfo
                TestStr = ""
                Level = 0
                For i1 = 1 To Item
                    GetStringData(BeforeParent, StartChar, Level, Param1, ErrNum, True)
                    GetStringData(AfterParent, StartChar2, Level, Param2, ErrNum2, True)
                    CompareDataString(1, TestStr, Param1, Param2, p1DataType, p2DataType, ErrNum, ErrNum2, 0)
                    If i1 = 1 Then
                        TestStr = RightX(TestStr, 1)
                    End If
                Next i1
            Else
                ' Without a parent string the line is parsed as it stands.
                TestStr = Line
            End If

            Ok = -1
            ErrLocation = "Visual Report Show Options"
            StartChar = 1
            GetIntArray(TestStr, StartChar, Ok, Localgraphstyle, ErrNum, ErrLocation)

            ' A parse error on the show-options line ends the whole read, so none of the later
            ' sections are loaded.
            If ErrNum > 0 Then Exit Sub

            'setup initial code
            LocalVRDataUDT.ShowTitle = Localgraphstyle(5) '1=display title on report
            LocalVRDataUDT.ShowFilename = Localgraphstyle(6) '1=display filename on report
            LocalVRDataUDT.ShowComment = Localgraphstyle(7) '1=display comment on report
            LocalVRDataUDT.ShowUnits = Localgraphstyle(8) '1=display units on report
            LocalVRDataUDT.ShowOnFirstPipe = Localgraphstyle(9) '1=display data values about the first pipe only (junction data)

            LocalVRDataUDT.UseClosedSymbols = Localgraphstyle(10) '1=use closed symbols in time grids (0=use open symbols)
            LocalVRDataUDT.UseClosedStyle = Localgraphstyle(11) '1=use closed style in time plots (0 = open line plots)

            'new line
            If StartChar > 11 Then
                LocalVRDataUDT.ShowBackgroundPicture = Localgraphstyle(12)
                LocalVRDataUDT.ShowGrid = Localgraphstyle(13)
                LocalVRDataUDT.ShowScenarioName = Localgraphstyle(14) 'on VR showname(0=false,1=upper case name, 2 = lower case name, 3 = original case name)
                LocalVRDataUDT.ShowTime = Localgraphstyle(15) '1=display time on report (with day line if multiday report)
            End If

            If StartChar > 15 Then
                LocalVRDataUDT.VRShowLinkedPipes = Localgraphstyle(16) '1 = show links
            End If
            If StartChar > 16 Then
                LocalVRDataUDT.ShowWkspcSymbols = Localgraphstyle(17) '1 = show symbols
            End If
        End If

        'read in the project auto refresh option from the file
        LineType = "AutoRefresh"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' The value is taken from the line as one integer.
        If NumLines > 0 Then LocalVRDataUDT.AutoRefresh = CInteger(Line)

        LineType = "VRNumDigits"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.Digits = CInteger(Line)

        'read the font name and style
        LineType = "VRFont"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        Dim FontName As String = ""
        If NumLines > 0 Then FontName = Line

        LineType = "VRFontStyle"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub

        If NumLines > 0 And FontName.Length > 0 Then
            ErrLocation = "Visual Report Font Style"
            StartChar = 1
            GetSingleData(Line, StartChar, Level, Field, ErrNum)
            ' The font is only rebuilt when the size is positive. Otherwise the existing font
            ' keeps its name and size.
            If Field > 0 Then LocalVRDataUDT.Font = New Font(FontName, Field)
            GetIntegerData(Line, StartChar, Level, Field2, ErrNum)
            ' A zero flag clears bold and any other value sets it. Other style bits are kept.
            ' A size of 10 with flags 1 and 0 gives a 10-point bold, non-italic font. If the
            ' size is not above zero, the style is applied to the font the record already
            ' held.
            LocalVRDataUDT.Font = New Font(LocalVRDataUDT.Font, If(Field2 = 0, LocalVRDataUDT.Font.Style And (Not FontStyle.Bold), LocalVRDataUDT.Font.Style Or FontStyle.Bold))
            GetIntegerData(Line, StartChar, Level, Field2, ErrNum)
            LocalVRDataUDT.Font = New Font(LocalVRDataUDT.Font, If(Field2 = 0, LocalVRDataUDT.Font.Style And (Not FontStyle.Italic), LocalVRDataUDT.Font.Style Or FontStyle.Italic))
        End If

        'read the title font name and style
        LineType = "VRTitleFont"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' A missing VRTitleFont line leaves FontName as the body font name, so the title font
        ' then uses that name.
        If NumLines > 0 Then FontName = Line

        LineType = "VRTitleFontStyle"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub

        If NumLines > 0 And FontName.Length > 0 Then
            ErrLocation = "Visual Report Title Font Style"
            StartChar = 1
            GetSingleData(Line, StartChar, Level, Field, ErrNum)
            If Field > 0 Then LocalVRDataUDT.TitleFont = New Font(FontName, Field)
            GetIntegerData(Line, StartChar, Level, Field2, ErrNum)
            LocalVRDataUDT.TitleFont = New Font(LocalVRDataUDT.TitleFont, If(Field2 = 0, LocalVRDataUDT.TitleFont.Style And (Not FontStyle.Bold), LocalVRDataUDT.TitleFont.Style Or FontStyle.Bold))
            GetIntegerData(Line, StartChar, Level, Field2, ErrNum)
            LocalVRDataUDT.TitleFont = New Font(LocalVRDataUDT.TitleFont, If(Field2 = 0, LocalVRDataUDT.TitleFont.Style And (Not FontStyle.Italic), LocalVRDataUDT.TitleFont.Style Or FontStyle.Italic))
        End If

        'read the legend font name and style
        LineType = "VRLegendFont"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' As with the title font, a missing line here carries over the last font name read.
        If NumLines > 0 Then FontName = Line

        LineType = "VRLegendFontStyle"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub

        If NumLines > 0 And FontName.Length > 0 Then
            ErrLocation = "Visual Report Legend Font Style"
            StartChar = 1
            GetSingleData(Line, StartChar, Level, Field, ErrNum)
            If Field > 0 Then LocalVRDataUDT.LegendFont = New Font(FontName, Field)
            GetIntegerData(Line, StartChar, Level, Field2, ErrNum)
            LocalVRDataUDT.LegendFont = New Font(LocalVRDataUDT.LegendFont, If(Field2 = 0, LocalVRDataUDT.LegendFont.Style And (Not FontStyle.Bold), LocalVRDataUDT.LegendFont.Style Or FontStyle.Bold))
            GetIntegerData(Line, StartChar, Level, Field2, ErrNum)
            LocalVRDataUDT.LegendFont = New Font(LocalVRDataUDT.LegendFont, If(Field2 = 0, LocalVRDataUDT.LegendFont.Style And (Not FontStyle.Italic), LocalVRDataUDT.LegendFont.Style Or FontStyle.Italic))
        End If

        'colormap options
        LineType = "VRColorMapOptions"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.VRColorMapOptions = CInteger(Line)

        LoopCount = 0

        ' Three colour maps are read, numbered 0, 1 and 2. Each uses its own numbered set of
        ' lines.
        Do Until LoopCount > 2

            'read in the number of different colors used in colormap for VR
            LineType = "VRNumColorMaps" & ToSTR(LoopCount)
            GetInputLine(LineType, NumLines, Line, ErrLocation)

            If NumLines > 0 Then
                ErrLocation = LineType
                ' The count decides how many values, operators and colours are read for this
                ' map.
                LocalVRDataUDT.VRColorMaps(LoopCount) = CInteger(Line)
            End If

            'get the number of parameters to be used in the colormap
            Item = Maximum(LocalVRDataUDT.VRColorMaps(0), LocalVRDataUDT.VRColorMaps(1))
            Item = Maximum(Item, LocalVRDataUDT.VRColorMaps(2))

            'protection from Nothing value
            If Item < 1 Then Item = 1

            'redimension the arrays according to what they should be
            ReDim Preserve LocalVRDataUDT.VRColorMapValue(2, Item)
            ReDim Preserve LocalVRDataUDT.VRColorMapOper(2, Item)
            ReDim Preserve LocalVRDataUDT.VRColorMapColor(2, Item)

            'read in the colormap parameter(s) used for VR
            If LocalVRDataUDT.VRColorMaps(LoopCount) > 0 Then
                LineType = "VRColorMapParam" & ToSTR(LoopCount)
                GetInputLine(LineType, NumLines, Line, ErrLocation)
                If NumLines = 0 And SumError Then Exit Sub
                If NumLines > 0 Then
                    'split up the value and the units
                    ErrLocation = LineType
                    SplitValueAndUnits(Line, Field, LocalVRDataUDT.VRColorMapUnits(LoopCount), ErrLocation)
                    LocalVRDataUDT.VRColorMapParam(LoopCount) = Field

                    ' A non-empty ErrLocation after the split is taken as failure. It stops
                    ' the read and leaves all later settings as they were.
                    If ErrLocation <> "" Then Exit Sub
                End If

                'set default values
                LocalVRDataUDT.VRColorMapAbs(LoopCount) = 0

                'read in if absolute color map
                LineType = "VRColorMapAbsolute" & ToSTR(LoopCount)
                GetInputLine(LineType, NumLines, Line, ErrLocation)
                If NumLines = 0 And SumError Then Exit Sub
                If NumLines > 0 Then
                    ErrLocation = LineType
                    LocalVRDataUDT.VRColorMapAbs(LoopCount) = CInteger(Line)
                End If

                'read in the values used to make the colormap with parameter
                LineType = "VRColorMapValue" & ToSTR(LoopCount)
                GetInputLine(LineType, NumLines, Line, ErrLocation)
                If NumLines = 0 And SumError Then Exit Sub
                If NumLines > 0 Then
                    'get array values
                    i1 = LocalVRDataUDT.VRColorMaps(LoopCount)
                    ErrLocation = "Visual Report Color Map Values " & ToSTR(LoopCount)
                    ' Declaring with the count as upper bound gives count + 1 elements. Index
                    ' 0 is unused because values are copied from slot 1.
                    Dim ColorMapValues(i1) As Single 'make sure array is big enough
                    StartChar = 1
                    GetSingleArray(Line, StartChar, i1, ColorMapValues, ErrNum, ErrLocation)
                    ' A bad value list stops the read before any slot of this map is changed.
                    If ErrNum > 0 Then Exit Sub
                    For Item = 1 To i1
                        LocalVRDataUDT.VRColorMapValue(LoopCount, Item) = ColorMapValues(Item)
                    Next
                End If

                'read in the operator: greater than, less than or equal
                LineType = "VRColorMapOperation" & ToSTR(LoopCount)
                GetInputLine(LineType, NumLines, Line, ErrLocation)
                If NumLines = 0 And SumError Then Exit Sub
                If NumLines > 0 Then
                    'get array values
                    i1 = LocalVRDataUDT.VRColorMaps(LoopCount)
                    ErrLocation = "Visual Report Color Map Operators" & ToSTR(LoopCount)
                    StartChar = 1
                    ' Reuses the show-options buffer. Its values were already copied into the
                    ' record above.
                    GetIntArray(Line, StartChar, i1, Localgraphstyle, ErrNum, ErrLocation)
                    If ErrNum > 0 Then Exit Sub
                    For Item = 1 To i1
                        LocalVRDataUDT.VRColorMapOper(LoopCount, Item) = Localgraphstyle(Item)
                    Next
                End If

                'read in the color for that value slot
                LineType = "VRColorMapColor" & ToSTR(LoopCount)
                GetInputLine(LineType, NumLines, Line, ErrLocation)
                If NumLines = 0 And SumError Then Exit Sub
                If NumLines > 0 Then
                    'get array values
                    i1 = LocalVRDataUDT.VRColorMaps(LoopCount)
                    ErrLocation = "Visual Report Color Map Colors " & ToSTR(LoopCount)
                    Dim ColorMapColors(i1) As Integer 'make sure array is big enough
                    StartChar = 1
                    GetIntArray(Line, StartChar, i1, ColorMapColors, ErrNum, ErrLocation)
                    If ErrNum > 0 Then Exit Sub
                    For Item = 1 To i1
                        LocalVRDataUDT.VRColorMapColor(LoopCount, Item) = ColorMapColors(Item)
                    Next
                End If
            End If

            LoopCount = LoopCount + 1
        Loop

        'read in the input/output type for report
        LineType = "InOutType"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines And SumError Then Exit Sub
        ' The whole line must convert to a 32-bit integer.
        If NumLines > 0 Then LocalVRDataUDT.CurrentVRImage = System.Convert.ToInt32(Line)

        'read in the input/output type for filtering the parameters in the parameter grid in VR
        LineType = "VRTransientOutputFilter"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' Filter index 2 is the transient output grid. It is read before that mode's groups
        ' are loaded.
        If NumLines > 0 Then LocalVRDataUDT.VRParamFilter(2) = CInteger(Line)

        'this gets the Visual Report data to load up the pipe visual report object parameters
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupPipe, "Pipe", 196, VRModeEnum.ModeTransientOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupForces, "Forces", 16, VRModeEnum.ModeTransientOutput, SumError <> 0)

        'read in the input/output type for filtering the parameters in the parameter grid in VR
        LineType = "VROutputFilter"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' Filter index 1 is the steady output grid.
        If NumLines > 0 Then LocalVRDataUDT.VRParamFilter(1) = CInteger(Line)

        'this gets the Visual Report data to load up the pipe visual report object parameters
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupPipe, "Pipe", 196, VRModeEnum.ModeSteadyOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupPipeHT, "PipeHeatTransfer", 196, VRModeEnum.ModeSteadyOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupSlurry, "PipeSlurry", 88, VRModeEnum.ModeSteadyOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupJct, "Jct", 69, VRModeEnum.ModeSteadyOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupPmpSmry, "Pump", 55, VRModeEnum.ModeSteadyOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupValveSmry, "Valve", 26, VRModeEnum.ModeSteadyOutput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupTankSmry, "Tank", 16, VRModeEnum.ModeSteadyOutput, SumError <> 0)

        'read in the input/output type for filtering the parameters in the parameter grid in VR
        LineType = "VRInputFilter"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' Filter index 0 is the input grid.
        If NumLines > 0 Then LocalVRDataUDT.VRParamFilter(0) = CInteger(Line)

        'this gets the Visual Report data to load up the pipe visual report object parameters
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupPipe, "Pipe", 196, VRModeEnum.ModeInput, SumError <> 0)
        ReadVRGroupParametersFromFileAndLoadVRObj(LocalVRDataUDT, OutputParamGroupEnum.paramGroupJct, "Jct", 69, VRModeEnum.ModeInput, SumError <> 0)

        'read in location of title on the VR
        LineType = "VRTitleLocation"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub

        If NumLines > 0 Then
            ErrLocation = "Visual Report Title Location"
            ReadXYValues(Line, LocalVRDataUDT.VRTitleX, LocalVRDataUDT.VRTitleY, ErrLocation)

            ' As with the colour map units, a non-empty ErrLocation here ends the read.
            If ErrLocation <> "" Then Exit Sub
        End If

        'read in location of legend on the VR
        LineType = "VRLegendLocation"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub

        If NumLines > 0 Then
            ErrLocation = "Visual Report Legend Location"
            ReadXYValues(Line, LocalVRDataUDT.VRLegendX, LocalVRDataUDT.VRLegendY, ErrLocation)

            If ErrLocation <> "" Then Exit Sub
        End If


        'Pipe Animation Parameters
        ' ______________________________________________________________________________________

        'read in Animate option
        LineType = "AnimateOn"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateOn = CBoolean(Line)

        'read in Animate datatype: 0=time;1=value
        LineType = "AnimateDataType"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateDataType = CInteger(Line)

        'read in Animate Parameter
        LineType = "AnimateParameter"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateParameter = CInteger(Line)

        'read in Animate Parameter Units
        LineType = "AnimateParameterUnits"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' Surrounding spaces are removed from the units text.
        If NumLines > 0 Then LocalVRDataUDT.AnimateParameterUnits = Line.Trim()

        'read in Animate scale max
        LineType = "AnimateScaleMax"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' Scale limits are read as decimals, not through the single-precision field.
        If NumLines > 0 Then LocalVRDataUDT.AnimateScaleMax = CDecimalRead(Line)

        'read in Animate scale min
        LineType = "AnimateScaleMin"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateScaleMin = CDecimalRead(Line)

        'read in Animate smooth colors True/False
        LineType = "AnimateShowSmoothColors"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateShowSmoothColors = CBoolean(Line)

        'read in Animate show borders variable
        LineType = "AnimateShowBorders"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateShowBorders = CBoolean(Line)

        'read in Animate Thickness variable
        LineType = "AnimatePipeThickness"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimatePipeThickness = CInteger(Line)

        'read in Animate list of pipes with disabled tags
        LineType = "AnimatePipeTagsDisabled"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then
            ' The list is replaced, not appended to. Val reads each piece, so "3, 7,12" gives
            ' 3, 7 and 12. A piece with no leading number, including an empty line, adds 0.
            LocalVRDataUDT.AnimatePipeTagsDisabled.Clear()
            For Each Param1 In Line.Split(","c)
                LocalVRDataUDT.AnimatePipeTagsDisabled.Add(Val(Param1))
            Next
        End If

        'read in Animate Label Time Location
        LineType = "AnimateLabelTimeLocation"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then
            Dim points() As String = Line.Split(","c)
            ' At least two comma-separated parts are needed, otherwise the saved position is
            ' left unchanged. "120,45" sets X to 120 and Y to 45.
            If points.Length > 1 Then
                LocalVRDataUDT.AnimateLabelTimeLocation.X = CSng(Val(points(0)))
                LocalVRDataUDT.AnimateLabelTimeLocation.Y = CSng(Val(points(1)))
            End If
        End If

        'read in Animate Label Scale Location
        LineType = "AnimateLabelScaleLocation"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then
            Dim points() As String = Line.Split(","c)
            If points.Length > 1 Then
                LocalVRDataUDT.AnimateLabelScaleLocation.X = CSng(Val(points(0)))
                LocalVRDataUDT.AnimateLabelScaleLocation.Y = CSng(Val(points(1)))
            End If
        End If

        'read in Animate Auto Scale variable
        LineType = "AnimateAutoScale"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateAutoScale = CBoolean(Line)

        'read in the Animate junction size between 1-10
        LineType = "AnimateJunctionSize"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateJunctionSize = CInteger(Line)

        'read in the Animate junction lines true/false
        LineType = "AnimateJunctionLines"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        ' Any non-zero integer turns junction lines on.
        If NumLines > 0 Then LocalVRDataUDT.AnimateJunctionLines = CInteger(Line) <> 0

        'read in the back color
        LineType = "VRBackColor"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then
            If IsNumeric(Line) Then
                ' -1 and any non-numeric text both leave the colour empty instead of setting a
                ' fixed colour.
                If CInt(Line) = -1 Then 'it's been defined by the environment variable may be called
                    LocalVRDataUDT.VRBackColor = Color.Empty
                Else
                    ' The file holds an OLE colour with red in the lowest byte, so 255 gives
                    ' red and 16711680 gives blue.
                    LocalVRDataUDT.VRBackColor = System.Drawing.ColorTranslator.FromOle(CInt(Line))
                End If
            Else
                LocalVRDataUDT.VRBackColor = Color.Empty 'set to standard color by default
            End If
        End If

        'read in the invert scale boolean
        LineType = "AnimateUseInvertedScale"
        GetInputLine(LineType, NumLines, Line, ErrLocation)
        If NumLines = 0 And SumError Then Exit Sub
        If NumLines > 0 Then LocalVRDataUDT.AnimateUseInvertedScale = CBoolean(Line)

        ' An empty ErrLocation tells the caller every section was read.
        If Not SumError Then ErrLocation = ""

    End Sub


End Module
