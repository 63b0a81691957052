' Writes a detailed maximum/minimum table for pipe stations into an Excel worksheet. There is one
' row per pipe station, and each output parameter gets four adjacent columns: maximum value, its
' time, minimum value, its time. The export type picks the pipes (one tagged pipe, or every pipe
' of the source object type ordered by tag) and the parameters (the item's single parameter, or
' the full output list). An optional label column and header row, plus an optional units row,
' shift the data block down and right from the item's start cell. Each parameter is converted from
' base units and scanned for its absolute range, which sets the number format. Its rows are then
' written, with optional cell comments, and each cell write is preceded by CheckForCellData on the
' same cell.
Partial Friend Class ExcelExportManager

    ''' <summary>
    ''' ExportItemRow is only passed on to CheckForCellData and ProcessComments. Data rows start at
    ''' Row + ColHdrRow + UnitsRowOffset and data columns at Col + RowHdrCol + UnitsColOffset, so
    ''' the header, units and data writes below must all use these same offsets to stay aligned.
    ''' </summary>
    Private Sub ProcessExcelExportItemMaxMinDetailed(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ExportItem As ExcelExportItem, ExportItemRow As Integer)
        Dim Col As Integer
        Dim Row As Integer
        Dim ColLetter As String
        Dim p As Integer
        ' Maps pipe tag to pipe index; being sorted by tag, it fixes the row order, and every
        ' later loop walks its Values in that same order so labels, array entries and data rows
        ' line up.
        Dim ParamSortedList As New SortedList(Of Integer, Integer)
        ' ParamIDList, VUnitsList and UnitsList are parallel lists indexed by p, so UnitsList(p)
        ' holds the target units for ParamIDList(p).
        Dim ParamIDList As New List(Of Integer)
        Dim VUnitsList As New List(Of Integer)
        Dim UnitsList As New List(Of String)
        Dim NumRowsPerPipe As Integer
        Dim DataArray As Double()
        Dim TimeArray As Double()
        Dim PipeIndex As Integer
        Dim SectionIndex As Integer
        Dim Index As Integer
        Dim UnitsName As String
        Dim HdrStr As String
        Dim TimeStr As String
        Dim RowHdr1 As String
        Dim RowHdr2 As String
        Dim UnitCategory As Integer
        Dim ColHdrRow As Integer
        Dim RowHdrCol As Integer
        Dim UnitsRowOffset As Integer
        Dim UnitsColOffset As Integer
        Dim UnitFlg As Boolean

        Dim PressUnitsAbsStr As String

        Dim ConvFactor As Single
        Dim DataMinVal As Single
        Dim DataMaxVal As Single
        Dim RowCount As Integer

        Dim AbsFlg As Boolean
        Dim PctFlg As Boolean
        Dim MaxOrMinStr As String
        Dim MaxOrMin As Integer
        Dim TimeCol As Integer
        Dim UnitIndex As Integer
        Dim MaxMinFlag As GlobalDeclarations.MaxMinEnum
        Dim workingindex As Integer
        Dim AmbPress As Single

        Dim VUnitsLoop As Integer

        Dim ParamTime As Integer
        Dim CurrentPipeRow As Integer
        Dim NumCols As Integer
        ' Column offset at which the next max or min pass starts writing; it begins at 0 from the
        ' Integer default.
        Dim LastNumCols As Integer

        ' ParamTime stays 1 for the whole export and is passed unchanged to both value and time
        ' getters.
        ParamTime = 1
        NumRowsPerPipe = 0


        ' The Data and All variants use only the item's tagged pipe, while the Graph variants take
        ' every pipe of SourceObjectType. The Data and Graph variants export only
        ' ExportItem.ParameterID, whereas the All variants let GetListOfOutputParams fill all
        ' three parallel lists.
        Select Case ExportItem.ExportType

            Case Is = ExcelExportType.MaxMinDetailed.MaxMinDetailedExcelData
                PipeIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                ParamSortedList.Add(ExportItem.ObjectTag, PipeIndex)
                ParamIDList.Add(ExportItem.ParameterID)
                VUnitsList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case Is = ExcelExportType.MaxMinDetailed.MaxMinDetailedExcelGraph
                ParamSortedList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                ParamIDList.Add(ExportItem.ParameterID)
                VUnitsList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case Is = ExcelExportType.MaxMinDetailed.MaxMinDetailedExcelAll
                PipeIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                ParamSortedList.Add(ExportItem.ObjectTag, PipeIndex)
                GetListOfOutputParams(ExportItem.SourceObjectType, ParamIDList, VUnitsList, UnitsList, 0)

            Case Is = ExcelExportType.MaxMinDetailed.MaxMinDetailedExcelGraphAll
                ParamSortedList = GetSortedTagIndexList(ExportItem.SourceObjectType)
                GetListOfOutputParams(ExportItem.SourceObjectType, ParamIDList, VUnitsList, UnitsList, 0)

        End Select


        HdrStr = ""
        ColHdrRow = 0
        RowHdrCol = 0
        RowHdr1 = ""
        UnitsRowOffset = 0
        UnitsColOffset = 0
        RowHdr2 = ""
        CurrentPipeRow = 0


        ' Splits StartCell into Row and Col, which form the top-left corner of the whole block.
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, Row, Col, ColLetter)

        ' A header reserves one row on top for column titles and one column on the left for
        ' station labels.
        If ExportItem.ExcelHeader Then
            ColHdrRow = 1
            RowHdrCol = 1
        End If

        ' The units row sits directly under the header row; UnitsColOffset stays 0, so units never
        ' shift columns.
        If ExportItem.ExcelUnits Then
            UnitsRowOffset = 1
            UnitsColOffset = 0
        End If

        ' Without a header nothing is written here, but the station count is still needed to size
        ' the arrays. Each pipe has stations 0..NSections, so pipes with 4 and 2 sections give 5 +
        ' 3 = 8 rows.
        If Not ExportItem.ExcelHeader Then
            For Each PipeIndex In ParamSortedList.Values
                CurrentPipeRow = CurrentPipeRow + PipeObj(PipeIndex).NSections + 1
            Next
        ElseIf ExportItem.ExcelHeader Then
            ' Write column header
            NumCols = 0
            ' Here NumCols counts label rows, not columns, so CurrentPipeRow ends as the same
            ' station count the no-header branch computes.
            For Each PipeIndex In ParamSortedList.Values
                For SectionIndex = 0 To PipeObj(PipeIndex).NSections
                    HdrStr = CStr(PipeObj(PipeIndex).Number) & " -- " & CStr(SectionIndex)
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, Row + ColHdrRow + UnitsRowOffset + NumCols, Col)
                    ExcelWorksheet.Cells(Row + ColHdrRow + UnitsRowOffset + NumCols, Col).Value2 = HdrStr
                    NumCols = NumCols + 1
                Next SectionIndex
            Next PipeIndex
            CurrentPipeRow = NumCols

            ' Corner cell above the station label column.
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col)
            ExcelWorksheet.Cells(Row, Col).Value2 = "Pipe -- Station"


            NumCols = 0
            ' Only parameters passing this test get header columns; a parameter restricted to
            ' settling slurry gets them only when that mode is active.
            For p = 0 To ParamIDList.Count - 1
                AbsFlg = False
                If IsPipeParamMaxMin(ParamIDList(p)) Then
                    If IsPipeTransParamSSLOnly(ParamIDList(p)) Then
                        If (IsSettlingSlurryMode()) Then
                            AbsFlg = True
                        Else
                            AbsFlg = False
                        End If
                    Else
                        AbsFlg = True
                    End If
                Else
                    AbsFlg = False
                End If

                If AbsFlg Then


                    ' Each qualifying parameter gets four titles in the order Max, Max Time, Min,
                    ' Min Time, matching the column order of the data pass.
                    For MaxOrMin = 1 To 2

                        MaxOrMinStr = ""

                        TimeStr = ""
                        If MaxOrMin = 1 Then
                            MaxOrMinStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                        ElseIf MaxOrMin = 2 Then
                            MaxOrMinStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")

                            ' For parameter 14, the second pair is titled "Max. Pct." because the
                            ' data pass fills it with a percentage built from the maximum values.
                            If ParamIDList(p) = 14 Then
                                MaxOrMinStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                            End If

                        End If

                        ' TimeCol 1 titles the value column; TimeCol 2 appends the localized
                        ' "Time" and the time units in parentheses.
                        For TimeCol = 1 To 2

                            If TimeCol = 1 Then
                                TimeStr = ""
                            ElseIf TimeCol = 2 Then
                                TimeStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & " " & AddParen(TransientControl.TimeUnits, False)
                            End If

                            HdrStr = (MaxOrMinStr) & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDList(p))


                            If Not (TimeStr = "") = True Then
                                HdrStr = HdrStr & " " & TimeStr
                            End If


                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col + RowHdrCol + NumCols)
                            ExcelWorksheet.Cells(Row, Col + RowHdrCol + NumCols).Value2 = HdrStr
                            NumCols = NumCols + 1

                        Next
                    Next
                End If
            Next
        End If


        ' Units text goes only over the two value columns of each parameter, never over time
        ' columns.
        If ExportItem.ExcelUnits Then

            NumCols = 0


            For p = 0 To ParamIDList.Count - 1

                UnitsName = UnitsList(p)
                Select Case UnitsName
                    ' These unit names get no units text but still consume the parameter's four
                    ' columns.
                    Case "None", "N/A", "ALL"
                        NumCols = NumCols + 4
                        Continue For
                End Select

                ' UnitIndex 1 writes over the max value column and 2 over the min value column,
                ' two columns later; parameter 14 writes only the first and skips its percent
                ' pair.
                For UnitIndex = 1 To 2

                    If UnitIndex = 2 Then
                        If ParamIDList(p) = 14 Then
                            NumCols = NumCols + 2
                            Exit For
                        End If
                    End If

                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, Row + ColHdrRow, Col + RowHdrCol + NumCols)
                    ExcelWorksheet.Cells(Row + ColHdrRow, Col + RowHdrCol + NumCols).Value2 = UnitsList(p)

                    NumCols = NumCols + 2
                Next

            Next
        End If

        ' Entries 1..CurrentPipeRow hold one station each; index 0 is never filled because Index
        ' is incremented before each store.
        ReDim DataArray(CurrentPipeRow)
        ReDim TimeArray(CurrentPipeRow)
        UnitsName = "None"
        UnitFlg = False
        PressUnitsAbsStr = TransientControl.TimeUnits

        UnitCategory = 0

        ' ConvFactor is recomputed for every parameter below, so this starting value is never used
        ' for scaling.
        ConvFactor = Single.NaN

        NumCols = 0

        For p = 0 To ParamIDList.Count - 1
            ' IDs 31 to 33 are written in scientific notation and bypass the special-output text
            ' check in the write loop.
            Select Case ParamIDList(p)
                Case 31 To 33
                    UnitFlg = True
                Case Else
                    UnitFlg = False
            End Select

            UnitsName = UnitsList(p)
            ' Set up to change pressure-valued units to absolute pressure as needed
            If UnitsExist(UnitsName) Then
                UnitCategory = Units_Mod.GetUnitFamilyIndexFromUnitName(UnitsName)

                ' In this pressure family, a fixed factor exists only when both base and target
                ' units are absolute. Otherwise the result depends on local ambient pressure, so
                ' the conversion is deferred to each station.
                If UnitCategory = 6 Then
                    If (IsPressAbsolute(UnitFamily(UnitCategory).BaseUnit) And IsPressAbsolute(UnitsName)) Then
                        ConvFactor = ConvertPressure(1.0!, UnitFamily(UnitCategory).BaseUnit, UnitsName, -1.0!)
                    Else
                        ConvFactor = -1.0! ' Negative value to trigger special conversion
                    End If
                Else
                    ' Not a pressure-type parameter
                    If ParamIDList(p) = 29 Then
                        ConvFactor = Units_Mod.Convert_From_FtPerFt(UnitsName)
                    Else
                        ConvFactor = GetConversionFactor(UnitCategory, UnitFamily(UnitCategory).BaseUnit, UnitsName)
                    End If
                End If
            Else
                ConvFactor = 1.0!
            End If

            AbsFlg = False
            PctFlg = False

            ' Pass 1 fills the max columns and pass 2 the min columns; each pass refills both
            ' arrays for every station.
            For MaxOrMin = 1 To 2

                If MaxOrMin = 1 Then
                    MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag
                Else
                    MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag

                End If
                PctFlg = False

                ' For parameter 14, the second pass reads maximum data again with no unit scaling
                ' and turns it into a percentage below.
                If ((ParamIDList(p) = 14) And (MaxOrMin = 2)) Then
                    PctFlg = True
                    ConvFactor = 1.0!
                    MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag 'force access into the array MaxSocket, not MinSocket
                End If


                Index = 0
                ' Index restarts each pass and runs in label-row order, so DataArray(k) belongs to
                ' the k-th data row.
                For Each PipeIndex In ParamSortedList.Values

                    For SectionIndex = 0 To PipeObj(PipeIndex).NSections

                        workingindex = PipeIndex
                        With PipeObj(workingindex)


                            Index = Index + 1
                            ' Hidden pipes still occupy their rows: their entries are zeroed here
                            ' and their cells are blanked when written.
                            If .ShowInOutput <> 0 Then

                                DataArray(Index) = CDbl(GetMaxMinDetailedExcelValues(ParamTime, ParamIDList(p), workingindex, SectionIndex, MaxMinFlag))

                                TimeArray(Index) = CDbl(GetMaxMinDetailedExcelTime(ParamTime, ParamIDList(p), workingindex, SectionIndex, MaxMinFlag))
                                ' Only values above the special-output threshold are converted;
                                ' values at or below it are flag codes and must stay unscaled for
                                ' GetSpecialOutputText.
                                If (CDbl(DataArray(Index)) > GetSpecialOutputFlags(0, True)) Then
                                    If ConvFactor = 1.0 Then
                                        ' Do nothing
                                    Else
                                        ' Do conversion
                                        If (ConvFactor > 0.0) Then
                                            DataArray(Index) = CDbl(ConvFactor * DataArray(Index))
                                        Else
                                            ' Don't have an accurate conversion at this time, so need to determine differently
                                            ' Use absolute pressure at the pipe section
                                            AmbPress = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(SectionIndex), 0)

                                            DataArray(Index) = CDbl(ConvertPressure(DataArray(Index), UnitFamily(UnitCategory).BaseUnit, UnitsName, AmbPress))



                                        End If
                                    End If
                                End If

                                If PctFlg = True Then

                                    ' Percentage of one section's volume: value / (LengthTotalFeet
                                    ' * reduced area / NSections) * 100. With length 100, area 2
                                    ' and 4 sections, the section volume is 50, so a value of 5
                                    ' gives 10%. At stations 0 and NSections it is doubled to 20%.
                                    DataArray(Index) = CDbl((DataArray(Index) / ((.LengthTotalFeet * .Area(diaChangeEnum.diaSolverReduced)) / .NSections)) * 100#)

                                    ConvFactor = 1.0

                                    If SectionIndex = 0 Or SectionIndex = .NSections Then
                                        DataArray(Index) = CDbl(DataArray(Index)) * 2.0
                                    End If

                                End If
                                If (ParamIDList(p) = 14 And MaxMinFlag = MaxMinEnum.MinFlag) Then
                                    DataArray(Index) = CDbl((DataArray(Index) / (.LengthTotalFeet * .Area(diaChangeEnum.diaSolverReduced))) * 100.0#)
                                End If


                            Else
                                DataArray(Index) = 0
                                TimeArray(Index) = 0
                            End If
                        End With
                    Next SectionIndex
                Next PipeIndex


                ' DataMaxVal and DataMinVal from this scan feed FormattedNumber for every value
                ' cell of the current pass.
                Call Find_MaxMin_AbsoluteValues_In_Array(DataArray, DataArray.Length - 1, DataMaxVal, DataMinVal)

                RowCount = 1
                ' Each station writes its value at NumCols and time at NumCols+1, then steps back
                ' 2 for the next row while LastNumCols keeps start+2. For the first parameter, the
                ' max pass uses columns 0-1, the min pass 2-3, and the next parameter starts at 4.
                NumCols = LastNumCols


                For Each PipeIndex In ParamSortedList.Values

                    For SectionIndex = 0 To PipeObj(PipeIndex).NSections

                        ' VUnitsLoop 1 writes the value cell and 2 writes the matching time cell
                        ' one column to the right.
                        For VUnitsLoop = 1 To 2
                            Dim FormatStr As String = ""
                            Dim NumStr As String = ""

                            If VUnitsLoop = 1 Then
                                AbsFlg = False
                            ElseIf VUnitsLoop = 2 Then
                                AbsFlg = True
                            End If
                            If UnitFlg Then
                                If Not AbsFlg Then

                                    ' Digits significant figures in exponent form; for example,
                                    ' Digits 4 gives "0.000E+00".
                                    FormatStr = "0." & New String("0"c, OutputData.Digits - 1) & "E+00"
                                    NumStr = Format(DataArray(RowCount), FormatStr)
                                Else

                                    ' The time is formatted using itself as both range limits,
                                    ' independent of the other stations.
                                    NumStr = FormattedNumber(TimeArray(RowCount), TimeArray(RowCount), TimeArray(RowCount), OutputData.Digits)
                                End If
                            Else
                                If (CDbl(DataArray(RowCount)) > GetSpecialOutputFlags(0, True)) Then

                                    If AbsFlg = False Then
                                        NumStr = FormattedNumber(DataArray(RowCount), DataMaxVal, DataMinVal, OutputData.Digits)
                                    Else
                                        NumStr = FormattedNumber(TimeArray(RowCount), TimeArray(RowCount), TimeArray(RowCount), OutputData.Digits)
                                    End If

                                Else
                                    ' Values at or below the threshold are shown as special text
                                    ' in both the value and time columns.
                                    NumStr = GetSpecialOutputText(DataArray(RowCount))
                                End If
                            End If

                            ' Blanking happens after formatting, so hidden pipes leave empty cells
                            ' whatever was computed.
                            If PipeObj(PipeIndex).ShowInOutput = 0 Then
                                NumStr = ""
                            End If

                            ' RowCount 1 lands on Row + ColHdrRow + UnitsRowOffset, the same row
                            ' as the first station label.
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, Row + ColHdrRow + UnitsRowOffset + RowCount - 1, Col + RowHdrCol + UnitsColOffset + NumCols)
                            ExcelWorksheet.Cells(Row + ColHdrRow + UnitsRowOffset + RowCount - 1, Col + RowHdrCol + UnitsColOffset + NumCols).Value2 = NumStr


                            ' Comment text is the station label, the Max./Min./Max. Pct. tag and
                            ' the parameter title. Time cells add "Time" and use the time units
                            ' instead of the parameter units.
                            If ExportItem.ExcelComments Then

                                Dim CellStr1 As String = CStr(PipeObj(PipeIndex).Number) & " -- " & CStr(SectionIndex)

                                If MaxOrMin = 1 Then
                                    MaxOrMinStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                                ElseIf MaxOrMin = 2 Then
                                    MaxOrMinStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")

                                    If ParamIDList(p) = 14 Then
                                        MaxOrMinStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                                    End If

                                End If


                                CellStr1 = CellStr1 & " " & MaxOrMinStr & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamIDList(p))

                                If VUnitsLoop = 1 Then
                                    ProcessComments(ExcelWorksheet, ExportItemRow, Row + ColHdrRow + UnitsRowOffset + RowCount - 1, Col + RowHdrCol + UnitsColOffset + NumCols, CellStr1, UnitsList(p))
                                ElseIf VUnitsLoop = 2 Then
                                    CellStr1 = CellStr1 & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                                    ProcessComments(ExcelWorksheet, ExportItemRow, Row + ColHdrRow + UnitsRowOffset + RowCount - 1, Col + RowHdrCol + UnitsColOffset + NumCols, CellStr1, TransientControl.TimeUnits)
                                End If

                            End If

                            NumCols = NumCols + 1

                        Next VUnitsLoop


                        ' Moves to the next station row and rewinds the column to this pass's
                        ' value column.
                        RowCount = RowCount + 1
                        LastNumCols = NumCols
                        NumCols = NumCols - 2

                    Next SectionIndex

                Next PipeIndex
            Next MaxOrMin
            ' After both passes, LastNumCols is four past this parameter's first column, which is
            ' where the next parameter starts.
            NumCols = LastNumCols
        Next p

        ' Closes TransOutFile with False once every parameter has been written.
        TransOutFile.CloseFile(False)
    End Sub


End Class
