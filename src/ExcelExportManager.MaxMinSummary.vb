' Writes a max/min summary block for pipes to an Excel worksheet. Each selected pipe gets one row,
' and each qualifying parameter gets six columns: max value, time and station, then min value,
' time and station. The work runs in three passes over the same pipe and parameter lists: column
' titles and pipe names, then a units row, then the data. The title and units rows push the data
' down, and the pipe-name column pushes it right. All three passes use the same parameter filter
' and skip pipes with ShowInOutput = 0, which keeps their column and row offsets aligned.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.Utils.Drawing
Imports Microsoft.Office.Interop

Imports DevExpress.XtraRichEdit.Model

Partial Class ExcelExportManager


    ''' <summary>
    ''' ExportItemRow is only passed on to CheckForCellData and ProcessComments. The block's
    ''' position on the sheet comes from ExportItem.StartCell.
    ''' </summary>
    Private Sub ProcessExcelExportItemMaxMinSummary(ByRef ExcelWorksheet As Excel.Worksheet, ExportItem As ExcelExportItem, ExportItemRow As Integer)

        Dim IntegerArray As String
        Dim Col As Integer, Row As Integer
        Dim CellSheetName As String
        Dim Pipeindex As Integer

        Dim TagIndexList As New SortedList(Of Integer, Integer)
        Dim ParameterIDList As New List(Of Integer)
        Dim ParameterUnitFamilyList As New List(Of Integer)
        Dim UnitsList As New List(Of String)
        Dim ConvFact As Single

        Dim MaxFlag As Boolean
        Dim MaxParamString As String
        Dim UnitFamilyIndex As Integer
        Dim UnitPress As Boolean, UnitAbsPress As Boolean
        Dim i As Integer, tmp As Integer

        Dim MaxMinSummaryValueArray() As Double
        Dim MaxMinSummaryExcelTimeArray() As Double
        Dim MaxMinSummaryPipeIndex() As Long
        Dim ParamUnits As String
        Dim IsPressParameter As Boolean
        Dim ParamHeaderString As String
        Dim Parameter As Integer
        Dim ParamMin As Single
        Dim NAMECHANGED As Boolean
        Dim MaxFlag2 As Integer
        Dim MaxMinLoadCase As MaxMinEnum
        Dim Pipe As Pipe_Cls
        Dim Col1 As Integer
        Dim ValueString As String
        Dim TimeString As String
        Dim TotalKey As Integer
        'create array of magnitudes
        'create array of excel times
        'write values each param/unit/ to excel

        Dim PipeTagIndex As Integer
        Dim UseTagIndex As Integer
        Dim NumSummaryRows As Integer
        Dim CurPipePercentDamaged As Single
        Dim UnitsFound As Boolean
        Dim CommentsString As String
        Dim MaxFoundx As Single, MinFoundx As Single
        Dim ColumnOffset As Integer
        Dim RowOffset As Integer


        Col1 = 1
        TotalKey = 0

        ' Single-object kinds add one pipe, keyed by its tag, and the other kinds take the sorted
        ' tag-to-index list for the object type. Single-parameter kinds add the item's own
        ' parameter, unit family and units, and the other kinds get all three lists from
        ' GetListOfOutputParams. The code below reads ParameterIDList(n) and UnitsList(n) together
        ' as one parameter.
        Select Case ExportItem.ExportType
            Case ExportItemEnum.Single
                Pipeindex = Workspace_Mod.PipeIndexFromTag(ExportItem.ObjectTag)
                TagIndexList.Add(ExportItem.ObjectTag, Pipeindex)
                ParameterIDList.Add(ExportItem.ParameterID)
                ParameterUnitFamilyList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)
            Case ExportItemEnum.AllObjectsOfType
                TagIndexList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                ParameterIDList.Add(ExportItem.ParameterID)
                ParameterUnitFamilyList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)
            Case ExportItemEnum.AllOutputParamsOfSingleObj
                Pipeindex = Workspace_Mod.PipeIndexFromTag(ExportItem.ObjectTag)
                TagIndexList.Add(ExportItem.ObjectTag, Pipeindex)
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ParameterIDList, ParameterUnitFamilyList, UnitsList, 0)
            Case ExportItemEnum.AllPipeParamsAllObjectsOfType
                TagIndexList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ParameterIDList, ParameterUnitFamilyList, UnitsList, 0)
        End Select

        IntegerArray = ""
        Dim HeaderRowInt As Integer = 0
        Dim HeaderColInt As Integer = 0
        Dim CommentsString2 As String = ""
        Dim UnitsRowInt As Integer = 0
        Dim UnitsColInt As Integer = 0
        Dim HeaderString2 As String = ""

        ' Row and Col become the top-left corner of the block, and every cell written below is
        ' placed relative to them.
        CommonStrings.ConvertExcelCellReferenceToRC(ExportItem.StartCell, Row, Col, CellSheetName)

        ' HeaderRowInt moves the data down one row for the title row, and HeaderColInt moves it
        ' right one column for the pipe names. UnitsRowInt adds a row under the titles.
        ' UnitsColInt stays 0, so the units row never shifts columns.
        If ExportItem.ExcelHeader Then
            HeaderRowInt = 1
            HeaderColInt = 1
        End If
        If ExportItem.ExcelUnits Then
            UnitsRowInt = 1
            UnitsColInt = 0
        End If

        If ExportItem.ExcelHeader Then
            i = 0
            ' Pipe names go down column Col, starting below the title and units rows. i counts
            ' only visible pipes, so the k-th name lands on the same row as the k-th UseTagIndex
            ' in the data pass.
            For Each Pipeindex In TagIndexList.Values
                If PipeObj(Pipeindex).ShowInOutput = 0 Then Continue For
                IntegerArray = PipeObj(Pipeindex).NumberAndName(True, 1, False)

                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow + i, Row + HeaderRowInt + UnitsRowInt + i, Col)
                ExcelWorksheet.Cells(Row + HeaderRowInt + UnitsRowInt + i, Col).Value2 = IntegerArray
                i += 1

            Next

            ColumnOffset = 0
            For tmp = 0 To ParameterIDList.Count - 1
                MaxFlag = False
                ' A parameter gets columns only if it is a max/min parameter, and an SSL-only
                ' parameter also needs settling slurry mode. The units and data passes repeat this
                ' test so that their offsets match these titles.
                If IsPipeParamMaxMin(ParameterIDList(tmp)) Then
                    If IsPipeTransParamSSLOnly(ParameterIDList(tmp)) Then
                        If IsSettlingSlurryMode() Then
                            MaxFlag = True
                        Else
                            MaxFlag = False
                        End If
                    Else
                        MaxFlag = True
                    End If
                Else
                    MaxFlag = False
                End If

                If MaxFlag Then
                    'loop for max or min
                    For tmp2 = 1 To 2
                        ValueString = ""
                        TimeString = ""
                        If tmp2 = 1 Then
                            ValueString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.")
                        ElseIf tmp2 = 2 Then
                            ValueString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.")
                            ' Parameter 14's second triple is a maximum percentage rather than a
                            ' minimum, and the data and comment code label it the same way.
                            If ParameterIDList(tmp) = 14 Then
                                ValueString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.")
                            End If
                        End If

                        'loop for extra strings like time, station
                        For tmp3 = 1 To 3
                            If tmp3 = 1 Then
                                TimeString = ""
                            ElseIf tmp3 = 2 Then
                                TimeString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time") & " " & AddParen(TransientControl.TimeUnits, False)
                            ElseIf tmp3 = 3 Then
                                TimeString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Station")
                            End If

                            ' For example, tmp2 = 1 with tmp3 = 2 gives the Max. label, the
                            ' parameter header without units, the Time label and the time units
                            ' from AddParen. ColumnOffset moves one column per title, six per
                            ' parameter.
                            IntegerArray = ValueString & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(tmp))    'Max. Vel
                            If TimeString <> "" Then IntegerArray = IntegerArray & " " & TimeString
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, Row, Col + HeaderColInt + ColumnOffset)
                            ExcelWorksheet.Cells(Row, Col + HeaderColInt + ColumnOffset).Value2 = IntegerArray


                            ColumnOffset += 1
                        Next tmp3
                    Next tmp2
                End If
            Next tmp

        End If


        'write units (max or min then time or station and first excel column start col
        If ExportItem.ExcelUnits Then
            ColumnOffset = 0

            ' Units go above the max value column (offset 0 of the parameter) and the min value
            ' column (offset 3), so each parameter still takes six columns. For example, the first
            ' parameter uses offsets 0 and 3 and the second uses 6 and 9.
            For tmp = 0 To ParameterIDList.Count - 1
                'how to handle exceed diameter, exceed cross sect area, etc.? units "None"?
                If Not IsPipeParamMaxMin(ParameterIDList(tmp)) OrElse (IsPipeTransParamSSLOnly(ParameterIDList(tmp)) AndAlso Not IsSettlingSlurryMode()) Then GoTo ProcessNextUnits

                Select Case UnitsList(tmp)
                    ' These unit names get no units cell, but their columns are still counted here.
                    Case "None", "N/A", "ALL" : ColumnOffset += 6 : GoTo ProcessNextUnits
                    Case Else
                End Select

                For tmp3 = 1 To 2
                    ' Parameter 14 gets units only above its max value. Its second triple is a
                    ' percentage, so three columns are skipped without a units cell.
                    If tmp3 = 2 AndAlso ParameterIDList(tmp) = 14 Then ColumnOffset += 3 : Exit For

                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, Row + HeaderRowInt, Col + HeaderColInt + ColumnOffset)
                    ExcelWorksheet.Cells(Row + HeaderRowInt, Col + HeaderColInt + ColumnOffset).Value2 = UnitsList(tmp)

                    ColumnOffset = ColumnOffset + 3
                Next tmp3
ProcessNextUnits:
            Next tmp

        End If

        NumSummaryRows = TagIndexList.Count

        ' The upper bound is NumSummaryRows, so pipes fill slots 1 and up and slot 0 is never
        ' written. The arrays are reused for every triple and overwritten slot by slot.
        ReDim MaxMinSummaryValueArray(NumSummaryRows)
        ReDim MaxMinSummaryExcelTimeArray(NumSummaryRows)
        ReDim MaxMinSummaryPipeIndex(NumSummaryRows)

        ParamUnits = "None"
        IsPressParameter = False
        ParamHeaderString = TransientControl.TimeUnits
        UnitFamilyIndex = 0
        ConvFact = Single.NaN

        ColumnOffset = 0

            For Parameter = 0 To ParameterIDList.Count - 1
                If Not IsPipeParamMaxMin(ParameterIDList(Parameter)) OrElse (IsPipeTransParamSSLOnly(ParameterIDList(Parameter)) AndAlso Not IsSettlingSlurryMode()) Then Continue For

                ' Parameters 31, 32 and 33 are written in exponent format in the data loop below.
                Select Case ParameterIDList(Parameter)
                    Case 31, 32, 33
                        IsPressParameter = True
                    Case Else
                        IsPressParameter = False
                End Select

                ParamUnits = UnitsList(Parameter)

                ' ConvFact scales values from the unit family's base unit to ParamUnits, and it is
                ' also passed to GetMaxMinSummaryExcelValues. In family 6 it is a real factor only
                ' when both the base unit and the target unit are absolute pressures; otherwise it
                ' is -1, which the scaling step skips. Parameter 29 takes its factor from
                ' Convert_From_FtPerFt, and units that do not exist give 1.
                UnitsFound = UnitsExist(ParamUnits)
                If UnitsFound Then
                    UnitFamilyIndex = Units_Mod.GetUnitFamilyIndexFromUnitName(ParamUnits)
                    If UnitFamilyIndex = 6 Then
                        '''''NOTICED THAT USES DEFAULT PRESSURE UNIT FOR CONVERSION
                        UnitPress = IsPressAbsolute(UnitFamily(UnitFamilyIndex).BaseUnit) And Units_Mod.IsPressAbsolute(ParamUnits)
                        If UnitPress Then
                            ConvFact = ConvertPressure(1.0F, UnitFamily(UnitFamilyIndex).BaseUnit, ParamUnits, -1.0F)
                        Else
                            ConvFact = -1.0F
                        End If

                    ElseIf ParameterIDList(Parameter) = 29 Then 'convert the dimensionless parameter
                        ConvFact = Convert_From_FtPerFt(ParamUnits)
                    Else
                        ConvFact = GetConversionFactor(UnitFamilyIndex, UnitFamily(UnitFamilyIndex).BaseUnit, ParamUnits)
                    End If
                Else
                    ConvFact = 1.0
                End If

                NAMECHANGED = False
                ' Pass 1 fills the max triple and pass 2 the min triple. For parameter 14, pass 2
                ' requests the max case again, and NAMECHANGED turns that value into a percentage.
                For MaxFlag2 = 1 To 2

                    If MaxFlag2 = 1 Then
                    MaxMinLoadCase = MaxMinEnum.MaxFlag
                    Else
                    MaxMinLoadCase = MaxMinEnum.MinFlag
                    End If

                    NAMECHANGED = False
                    If ParameterIDList(Parameter) = 14 And MaxFlag2 = 2 Then
                        NAMECHANGED = True
                        MaxMinLoadCase = MaxMinEnum.MaxFlag
                    End If

                    UseTagIndex = 0

                    ' Only visible pipes advance UseTagIndex, so slot k holds the k-th visible
                    ' pipe in tag order.
                    For Each PipeTagIndex In TagIndexList.Values
                        Pipe = PipeObj(PipeTagIndex)
                        If Pipe.ShowInOutput = 0 Then Continue For
                        UseTagIndex += 1
                        ' TotalKey is handed to the value call, then stored as the station and
                        ' passed to the time call. Col1 is always 1 here.
                        MaxMinSummaryValueArray(UseTagIndex) = GetMaxMinSummaryExcelValues(Col1, ConvFact, ParameterIDList(Parameter), PipeTagIndex, TotalKey, MaxMinLoadCase, ParamUnits)

                        MaxMinSummaryPipeIndex(UseTagIndex) = TotalKey
                        MaxMinSummaryExcelTimeArray(UseTagIndex) = GetMaxMinSummaryExcelTime(Col1, ParameterIDList(Parameter), PipeTagIndex, TotalKey, MaxMinLoadCase)

                        ' The value is divided by one section's volume (total length × reduced
                        ' area ÷ nSections) and multiplied by 100. For example, 1000 ft × 0.5 ft²
                        ' ÷ 10 = 50 ft³, so a value of 25 becomes 50. Results at station 0 or
                        ' station nSections are doubled. Setting ConvFact to 1 turns off unit
                        ' scaling for the rest of this parameter.
                        If NAMECHANGED Then
                            'TOtal damaged length / total length * 100

                            MaxMinSummaryValueArray(UseTagIndex) = MaxMinSummaryValueArray(UseTagIndex) / ((Pipe.LengthTotalFeet * Pipe.Area(diaChangeEnum.diaSolverReduced) / Pipe.nSections)) * 100 'units are in feet2 because Section Length is in feet * area which is in ft2

                            ConvFact = 1
                            If TotalKey = 0 Or TotalKey = Pipe.nSections Then MaxMinSummaryValueArray(UseTagIndex) *= 2
                        End If

                        'convert units
                        If ConvFact = 1 Then
                        ElseIf ConvFact > 0 Then
                            ' Only factors above 0 other than 1 rescale the value, so a factor of
                            ' 1 and the -1 from the pressure case leave it unchanged.
                            MaxMinSummaryValueArray(UseTagIndex) = ConvFact * MaxMinSummaryValueArray(UseTagIndex)
                        End If

                        If ParameterIDList(Parameter) = 14 And MaxMinLoadCase = MaxMinEnum.MinFlag Then
                            MaxMinSummaryValueArray(UseTagIndex) = (MaxMinSummaryValueArray(UseTagIndex) / ((Pipe.LengthTotalFeet * Pipe.Area(diaChangeEnum.diaSolverReduced)))) * 100
                        End If
                    Next PipeTagIndex

                    ' MaxFoundx and MinFoundx come from the absolute values across the array. They
                    ' are passed to FormattedNumber for every value cell of this triple, so all
                    ' rows share one number format.
                    Find_MaxMin_AbsoluteValues_In_Array(MaxMinSummaryValueArray, MaxMinSummaryValueArray.Length - 1, MaxFoundx, MinFoundx)

                    UseTagIndex = 1
                    ' ColumnOffset starts where the previous triple ended. For example, the first
                    ' parameter writes its max triple at offsets 0–2 and its min triple at 3–5,
                    ' then the next parameter starts at 6. RowOffset starts at 0.
                    ColumnOffset = RowOffset
                    For Each PipeTagIndex In TagIndexList.Values 'go through 

                        If PipeObj(PipeTagIndex).ShowInOutput = 0 Then Continue For
                        For WriteLine As Integer = 1 To 3
                            ValueString = ""
                            IntegerArray = ""
                            If WriteLine = 1 Then
                                If IsPressParameter Then
                                    'for pressure write format in exponents since end up with length > max cell length otherwise
                                    ValueString = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                                    IntegerArray = Format(MaxMinSummaryValueArray(UseTagIndex), ValueString)
                                Else
                                    IntegerArray = FormattedNumber(MaxMinSummaryValueArray(UseTagIndex), MaxFoundx, MinFoundx, ComponentData.OutputData.Digits)
                                End If
                            ElseIf WriteLine = 2 Then
                                ' A time is formatted using itself as both range limits. The
                                ' station written on the third line is the TotalKey from the value
                                ' call.
                                IntegerArray = FormattedNumber(MaxMinSummaryExcelTimeArray(UseTagIndex), MaxMinSummaryExcelTimeArray(UseTagIndex), MaxMinSummaryExcelTimeArray(UseTagIndex), ComponentData.OutputData.Digits)
                            ElseIf WriteLine = 3 Then
                                IntegerArray = CStr(MaxMinSummaryPipeIndex(UseTagIndex))
                            End If

                            ' The row formula matches the pipe-name rows, and the column adds
                            ' HeaderColInt so data sits to the right of the names.
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, Row + HeaderRowInt + UnitsRowInt + UseTagIndex - 1, Col + HeaderColInt + UnitsColInt + ColumnOffset)
                            ExcelWorksheet.Cells(Row + HeaderRowInt + UnitsRowInt + UseTagIndex - 1, Col + HeaderColInt + UnitsColInt + ColumnOffset).Value2 = IntegerArray


                            ' Each cell's comment is the pipe name, the Max., Min. or Max. Pct.
                            ' label and the parameter header. The time and station cells add their
                            ' own label, and each comment carries the matching units: parameter
                            ' units, time units, or none.
                            If ExportItem.ExcelComments Then
                                CommentsString = PipeObj(PipeTagIndex).NumberAndName(True, 1, False)
                                If MaxFlag2 = 1 Then
                                    MaxParamString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.")
                                ElseIf MaxFlag2 = 2 Then
                                    MaxParamString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.")
                                    If ParameterIDList(Parameter) = 14 Then
                                        MaxParamString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.")
                                    End If
                                End If
                                CommentsString = CommentsString & " " & MaxParamString & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(Parameter))
                                If WriteLine = 1 Then
                                    ProcessComments(ExcelWorksheet, ExportItemRow, Row + HeaderRowInt + UnitsRowInt + UseTagIndex - 1, Col + HeaderColInt + UnitsColInt + ColumnOffset, CommentsString, UnitsList(Parameter))
                                ElseIf WriteLine = 2 Then
                                    CommentsString = CommentsString & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                                    ProcessComments(ExcelWorksheet, ExportItemRow, Row + HeaderRowInt + UnitsRowInt + UseTagIndex - 1, Col + HeaderColInt + UnitsColInt + ColumnOffset, CommentsString, TransientControl.TimeUnits)
                                ElseIf WriteLine = 3 Then
                                    CommentsString = CommentsString & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Station")
                                    ProcessComments(ExcelWorksheet, ExportItemRow, Row + HeaderRowInt + UnitsRowInt + UseTagIndex - 1, Col + HeaderColInt + UnitsColInt + ColumnOffset, CommentsString, "")
                                End If
                            End If
                            ColumnOffset = ColumnOffset + 1
                        Next WriteLine
                        ' RowOffset records the column after this triple, and ColumnOffset steps
                        ' back three so the next pipe's row starts in the same column. After the
                        ' last pipe, RowOffset marks where the next triple begins.
                        UseTagIndex += 1
                        RowOffset = ColumnOffset
                        ColumnOffset = ColumnOffset - 3
                    Next PipeTagIndex
                Next MaxFlag2
                ' Carries the column position on to the next parameter.
                ColumnOffset = RowOffset
            Next Parameter

        ' Runs once, after all parameters are written.
        TransOutFile.CloseFile(False)

    End Sub
End Class
