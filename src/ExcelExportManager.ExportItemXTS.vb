' Writes one export item's transient results to an Excel worksheet as a table. Its rows run
' through the time steps, grouped by object or by pipe output station, and its columns are
' parameters. ProcessExcelExportItemXTS first resolves which objects and parameters the item asks
' for. It then turns the item's start cell into a row and column and adds one-row or one-column
' offsets for the optional header and units. It writes row labels, column headers, the units row
' and then every data cell, calling CheckForCellData with the same cell before each write, and can
' attach a comment naming the object, parameter, step and time.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop
Partial Friend Class ExcelExportManager


#Region "Programs"

    ''' <summary>
    ''' ExportItemRow is only passed on to CheckForCellData and ProcessComments. The table starts at
    ''' ExportItem.StartCell, one column per parameter and TotalTimeSteps + 1 rows per block. With
    ''' header and units on, the first data cell sits two rows down and one column right of the
    ''' start cell.
    ''' </summary>
    Friend Sub ProcessExcelExportItemXTS(ByRef ExcelWorksheet As Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)

        'This is just like ProcessExcelExportItemXT only the rows and columns are switched
        Dim StartCellCol As Integer 'starting column for data
        Dim StartCellRow As Integer 'starting row for data
        Dim StartCellColString As String   'starting column string

        Dim j As Integer
        Dim k As Integer
        Dim HeaderStr As String

        Dim ThisHeaderStr As String
        Dim CurTime As Double 'current time step
        Dim TimeStepCount As Integer

        Dim CurSourceObjectIndex As Integer

        Dim nTS As Integer 'counter for objects in the header block
        Dim TSindex As Integer

        Dim HeaderRowOffset As Integer
        Dim HeaderColOffset As Integer
        Dim UnitsRowOffset As Integer
        Dim UnitsColOffset As Integer
        Dim UnitsStr As String

        Dim ParamIDArrayN As Integer
        Dim ThisCellData() As Single
        Dim DataCountN As Integer
        Dim ThisUnitsString As String

        ' Maps each object tag, with its sign kept, to the object's array index. Because it is a
        ' SortedList, blocks come out in ascending tag order, with negative tags first.
        Dim ObjectTagIndexList As New SortedList(Of Integer, Integer)
        Dim ParamCodeList As New List(Of Integer)
        Dim UnitFamilyCodeList As New List(Of Integer)
        Dim UnitsList As New List(Of String)

        Dim FrequencyBased As Boolean

        TimeStepCount = 1
        CurTime = 0 'start with first time from start of export range


        ' The four export types cross one object or all objects of the type with either the item's
        ' single parameter or all output parameters. ParamCodeList, UnitFamilyCodeList and
        ' UnitsList stay parallel by index.
        Select Case ExportItem.ExportType

            Case ExcelExportItem.ExportTypeEnum.SingleObject
                Select Case ExportItem.SourceObjectType
                    Case ComponentData.objtypesEnum.objtypeSlurryTransient, ComponentData.objtypesEnum.objtypePipeTransient
                        CurSourceObjectIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                    Case Else
                        ' Junction lookups use the absolute tag, but the stored key keeps its
                        ' sign. For a two-valve link, the labels read that sign later to choose
                        ' PipeNumber(3) for a negative tag and PipeNumber(2) otherwise.
                        CurSourceObjectIndex = JctIndexFromTag(Math.Abs(ExportItem.ObjectTag))
                End Select
                ObjectTagIndexList.Add(ExportItem.ObjectTag, CurSourceObjectIndex)

                ParamCodeList.Add(ExportItem.ParameterID)
                UnitFamilyCodeList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case ExcelExportItem.ExportTypeEnum.AllObjects
                ObjectTagIndexList = GetSortedTagIndexList(ExportItem.SourceObjectType)

                ParamCodeList.Add(ExportItem.ParameterID)
                UnitFamilyCodeList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case ExcelExportItem.ExportTypeEnum.AllParameters
                Select Case ExportItem.SourceObjectType
                    Case ComponentData.objtypesEnum.objtypeSlurryTransient, ComponentData.objtypesEnum.objtypePipeTransient
                        CurSourceObjectIndex = PipeIndexFromTag(ExportItem.ObjectTag)
                    Case Else
                        CurSourceObjectIndex = JctIndexFromTag(Math.Abs(ExportItem.ObjectTag))
                End Select
                ObjectTagIndexList.Add(ExportItem.ObjectTag, CurSourceObjectIndex)

                ' GetListOfOutputParams fills all three parallel lists in one call, keeping their
                ' entries aligned.
                GetListOfOutputParams(ExportItem.SourceObjectType, ParamCodeList, UnitFamilyCodeList, UnitsList, 0)

            Case ExcelExportItem.ExportTypeEnum.AllObjectsAllParameters
                ObjectTagIndexList = GetSortedTagIndexList(ExportItem.SourceObjectType)

                GetListOfOutputParams(ExportItem.SourceObjectType, ParamCodeList, UnitFamilyCodeList, UnitsList, 0)

        End Select


        HeaderStr = ""
        HeaderRowOffset = 0
        HeaderColOffset = 0
        ThisHeaderStr = ""
        UnitsRowOffset = 0
        UnitsColOffset = 0
        UnitsStr = ""


        ' Fills StartCellRow, StartCellCol and StartCellColString by reference from the item's
        ' cell reference.
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, StartCellRow, StartCellCol, StartCellColString)

        ' With a header, the start row holds parameter names and the start column holds row
        ' labels, so data moves one row down and one column right.
        If ExportItem.ExcelHeader Then
            HeaderRowOffset = 1
            HeaderColOffset = 1
        End If

        ' Units take a row of their own but no column, so UnitsColOffset stays 0.
        If ExportItem.ExcelUnits Then
            UnitsRowOffset = 1
            UnitsColOffset = 0
        End If


        ' A block of rows for each object, and for a waterhammer run's pipes one for each of its
        ' transient output stations, as the transient pipe table lists them: {tag, index, station}
        Dim Blocks As New List(Of Integer())
        ' Only transient pipes in a waterhammer analysis are split into one block per output
        ' station. Every other block carries -1, which means there is no station suffix and no
        ' station is passed to the value lookup.
        For Each TagIndex As KeyValuePair(Of Integer, Integer) In ObjectTagIndexList
            If ExportItem.SourceObjectType = ComponentData.objtypesEnum.objtypePipeTransient AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                For Sec As Integer = 1 To PipeObj(TagIndex.Value).NumTransientOutputSections
                    Blocks.Add({TagIndex.Key, TagIndex.Value, CInt(PipeObj(TagIndex.Value).TransientOutputSection(Sec))})
                Next
            Else
                Blocks.Add({TagIndex.Key, TagIndex.Value, -1})
            End If
        Next

        If ExportItem.ExcelHeader Then

            nTS = 0

            For Each Block As Integer() In Blocks
                CurSourceObjectIndex = Block(1)

                ' Each block gets TotalTimeSteps + 1 label rows, for TSindex 0 through
                ' TotalTimeSteps. For example, with TotalTimeSteps = 10, start row 5, and header
                ' and units on, block 0 fills rows 7 to 17 and block 1 fills rows 18 to 28.
                For TSindex = 0 To ComponentData.TransientControl.TotalTimeSteps
                    Select Case ExportItem.SourceObjectType
                        Case ComponentData.objtypesEnum.objtypePipeTransient, ComponentData.objtypesEnum.objtypeSlurryTransient
                            HeaderStr = PipeObj(CurSourceObjectIndex).NumberAndName(True, 1, False)
                        Case ComponentData.objtypesEnum.objtypeValveTransient
                            Dim PipeNumberString As String
                            If JctObj(CurSourceObjectIndex).JctType = JunctionCommon.JunctionTypes.TwoValveLink Then

                                ' The sign of the tag chooses which of the link's two pipes is
                                ' named. The tag is read by position nTS in the sorted key list.
                                If ObjectTagIndexList.Keys(nTS) < 0 Then
                                    PipeNumberString = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(CurSourceObjectIndex).PipeNumber(3))), False)
                                Else
                                    PipeNumberString = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(CurSourceObjectIndex).PipeNumber(2))), False)
                                End If
                            Else
                                PipeNumberString = ""
                            End If
                            HeaderStr = JctObj(CurSourceObjectIndex).NumberAndName(True, 1, False) & PipeNumberString
                        Case Else
                            HeaderStr = JctObj(CurSourceObjectIndex).NumberAndName(True, 1, False)
                    End Select

                    ' A label such as "name -- 4 (3)" names station 4 at time step 3. The station
                    ' part appears only when the block has one.
                    If Block(2) >= 0 Then HeaderStr = HeaderStr & " -- " & Block(2)
                    HeaderStr = HeaderStr & " (" & TSindex & ")"
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartCellRow + HeaderRowOffset + UnitsRowOffset + TSindex + (ComponentData.TransientControl.TotalTimeSteps + 1) * nTS, StartCellCol)
                    ExcelWorksheet.Cells(StartCellRow + HeaderRowOffset + UnitsRowOffset + TSindex + (ComponentData.TransientControl.TotalTimeSteps + 1) * nTS, StartCellCol).Value2 = HeaderStr
                Next

                nTS = nTS + 1

            Next

            ' Parameter names go across the start row, one column each, starting just right of the
            ' label column.
            For ParamIDArrayN = 0 To (ParamCodeList.Count - 1)
                HeaderStr = GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamCodeList.Item(ParamIDArrayN))
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartCellRow, (StartCellCol + HeaderColOffset + ParamIDArrayN))
                ExcelWorksheet.Cells(StartCellRow, (StartCellCol + HeaderColOffset + ParamIDArrayN)).Value2 = HeaderStr 'this is the col header for every other col
            Next ParamIDArrayN

        End If

        If ExportItem.ExcelUnits Then

            For ParamIDArrayN = 0 To (ParamCodeList.Count - 1)

                ThisUnitsString = UnitsList.Item(ParamIDArrayN)

                ' Parameters with these unit strings get no units cell; it is left as it was.
                If ThisUnitsString = "None" OrElse ThisUnitsString = "N/A" OrElse ThisUnitsString = "ALL" Then
                    Continue For
                End If
                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, StartCellRow + HeaderRowOffset, StartCellCol + HeaderColOffset + ParamIDArrayN)
                ExcelWorksheet.Cells(StartCellRow + HeaderRowOffset, StartCellCol + HeaderColOffset + ParamIDArrayN).Value2 = UnitsList.Item(ParamIDArrayN)

            Next ParamIDArrayN

        End If

        'next we want to export each id parameter for each object

        For ParamIDArrayN = 0 To (ParamCodeList.Count - 1)
            ' When this returns true, no numeric array is fetched for the parameter. Each cell's
            ' text comes from GetStringExcelExportValue, called separately for each step.
            FrequencyBased = CheckExportTextOnlyType(ExportItem.SourceObjectType, ParamCodeList.Item(ParamIDArrayN))

            'first get all the data for object(s) of interest over the time range
            For i As Integer = 0 To (Blocks.Count - 1)
                Dim TempString As String = ""
                ' DataCountN of -1 or -2 sets TempString to the localized "Error". That text then
                ' fills every row of the block unless the special-flag check replaces it for a
                ' step.
                If Not FrequencyBased Then
                    'Here we need to get the array of data points for this object and parameter
                    GetRangeExcelExportValues(TimeStepCount, ExportItem.SourceObjectType, Blocks(i)(0), Blocks(i)(1), ParamCodeList.Item(ParamIDArrayN), ThisCellData, DataCountN, UnitsList.Item(ParamIDArrayN), False, True, Blocks(i)(2))

                    If DataCountN = -2 OrElse DataCountN = -1 Then
                        'object deleted or error
                        TempString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Error", "", "", "", "", "", "")
                    End If
                End If

                'next do each time step
                For j = 1 To ComponentData.TransientControl.TotalTimeSteps + 1
                    ' ThisCellData is read from index 1, while TSindex counts from 0 for row
                    ' placement and comments.
                    TSindex = j - 1
                    Dim TimeStepOffset As Integer = (ComponentData.TransientControl.TotalTimeSteps + 1) * i

                    ' For example, start row 5 with header and units, TotalTimeSteps = 10, block i
                    ' = 1 and TSindex = 3 gives k = 5 + 1 + 1 + 3 + 11 = 21.
                    k = StartCellRow + HeaderRowOffset + UnitsRowOffset + TSindex + TimeStepOffset
                    Dim CellCol As Integer = StartCellCol + HeaderColOffset + UnitsColOffset + ParamIDArrayN


                    Dim AllTextFlag As Boolean
                    ' Values at or below GetSpecialOutputFlags(0, True) are shown as text from
                    ' GetSpecialOutputText. AndAlso keeps the frequency-based path from reading
                    ' ThisCellData, which that path never fills.
                    AllTextFlag = Not FrequencyBased AndAlso ThisCellData(j) <= Common_Mod.GetSpecialOutputFlags(0, True)

                    Dim CellText As String = TempString
                    If AllTextFlag Then
                        CellText = GetSpecialOutputText(ThisCellData(j))
                    End If
                    ' Cell content is chosen in this order: error or special-flag text first, then
                    ' the frequency-based string, then the numeric value.
                    If CellText.Length > 0 Then
                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, k, CellCol)
                        ExcelWorksheet.Cells(k, CellCol).Value2 = CellText
                    Else
                        If FrequencyBased Then
                            Dim temp As String = GetStringExcelExportValue(ExportItem.SourceObjectType, Blocks(i)(0), Blocks(i)(1), ParamCodeList.Item(ParamIDArrayN), j)
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, k, CellCol)
                            ExcelWorksheet.Cells(k, CellCol).Value2 = temp
                        Else
                            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, k, CellCol)
                            ExcelWorksheet.Cells(k, CellCol).Value2 = ThisCellData(j)
                        End If
                    End If
                    ' EXCELNUMBERFORMAT is applied after writing, to every data cell, including
                    ' those that hold text.
                    ExcelWorksheet.Cells(k, CellCol).NumberFormat = EXCELNUMBERFORMAT

                    ' The object name is built again for each cell, in the same way as the row
                    ' labels. For two-valve links the tag sign is read at position i in the sorted
                    ' key list.
                    If ExportItem.ExcelComments Then
                        Dim CommStr As String
                        CurSourceObjectIndex = Blocks(i)(1)
                        Select Case ExportItem.SourceObjectType
                            Case ComponentData.objtypesEnum.objtypePipe, ComponentData.objtypesEnum.objtypeSlurryTransient, ComponentData.objtypesEnum.objtypeSlurryOutput, ComponentData.objtypesEnum.objtypeSlurryOutput, ComponentData.objtypesEnum.objtypeSlurryTransientOut, ComponentData.objtypesEnum.objtypePipeTransient
                                CommStr = PipeObj(CurSourceObjectIndex).NumberAndName(True, 1, False)
                            Case Else
                                CommStr = JctObj(CurSourceObjectIndex).NumberAndName(True, 1, False)
                                Dim PipeNumberString As String
                                If ExportItem.SourceObjectType = ComponentData.objtypesEnum.objtypeValveTransient And JctObj(CurSourceObjectIndex).JctType = JunctionCommon.JunctionTypes.TwoValveLink Then
                                    If ObjectTagIndexList.Keys(i) < 0 Then
                                        PipeNumberString = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(CurSourceObjectIndex).PipeNumber(3))), False)
                                    Else
                                        PipeNumberString = " " & AddBrackets("P" & ToSTR(Math.Abs(JctObj(CurSourceObjectIndex).PipeNumber(2))), False)
                                    End If
                                Else
                                    PipeNumberString = ""
                                End If
                                CommStr = JctObj(CurSourceObjectIndex).NumberAndName(True, 1, False) & PipeNumberString
                        End Select

                        CommStr = CommStr & " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParamCodeList.Item(ParamIDArrayN))
                        ' Example: TSindex = 3 with a time step of 0.01 s gives "(3) (0.03 s)".
                        CommStr = CommStr & " (" & TSindex & ")" + " (" & TSindex * ComponentData.TransientControl.TimeStep & " " & ComponentData.TransientControl.TimeStepUnits & ")"

                        ' The comment goes on the data cell just written, and ProcessComments
                        ' receives the parameter's units along with it.
                        ProcessComments(ExcelWorksheet, ExportItemRow, k, CellCol, CommStr, UnitsList(ParamIDArrayN))
                    End If
                Next j
            Next i
        Next ParamIDArrayN

    End Sub

    Friend Sub ProcessExcelExportItemAxialPoints(ByRef ExcelWorksheet As Excel.Worksheet, ByVal ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)

    End Sub

#End Region

End Class
