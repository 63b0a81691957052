' Writes one force-set export item into an Excel worksheet. It first resolves which force sets
' (tag to index pairs) and which output parameters to export, then writes an optional header row
' or column and an optional units row, then a data block of converted numbers, special-value text
' or text-only values, with optional cell comments. Every cell write is preceded by a call to
' CheckForCellData, which reports content about to be overwritten and records each written cell
' per worksheet name in CollisionOverwriteList, so that list must exist before any export runs.
' Parameters whose ForceSumOutputParams entry has SpecialOptions = 1 take two adjacent columns, a
' value and a second value labelled "seconds", so running counters shift every later column right
' by one. CheckExportTextOnlyType decides per parameter whether unit conversion is skipped, and
' ProcessComments attaches the per-cell notes.
Partial Friend Class ExcelExportManager

#Region " Component Data "

#End Region

#Region " Export Item Handler - Force Set "

    ''' <summary>
    ''' Call this routine to process an item in the excel export list that has a force set as a source
    ''' object.
    ''' </summary>
    ''' <param name="ExportItem"></param>
    ''' <param name="ExportItemRow"></param>
    ''' <remarks></remarks>
    Friend Sub ProcessExcelExportItemForceSet(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ExportItem As ExcelExportItem, ExportItemRow As Integer)
        ' Receives ValueList(1); it is written only into the extra second column of a
        ' SpecialOptions = 1 parameter.
        Dim SumValue As Single
        Dim IsPressureParam As Boolean
        Dim IsTempParam As Boolean
        ' Assigned only for unit family -1 and for families other than 6 and 7; pressure and
        ' temperature values are converted per value below instead of through this factor.
        Dim ConversionFactor As Single
        Dim Value As Single
        Dim TextValue As String
        Dim UnitString As String
        ' Zero for absolute pressure units; otherwise the system ambient pressure, so
        ' ConvertPressure can apply the gauge offset.
        Dim AmbientPressurePSIA As Single
        Dim ForceSetIndex As Integer
        Dim ParameterString As String
        Dim ParamID As Integer
        Dim Units As String
        ' Maps force-set ID (tag) to force-set index. It is sorted by tag, so data rows and header
        ' rows come out in ascending tag order, and a row's position in the block is its position
        ' in this list. SortedList.Add throws on a duplicate key.
        Dim TagIndexList As New SortedList(Of Integer, Integer)
        ' ParameterIDList, UnitFamilyList and UnitsList are parallel: the same position in each
        ' describes one parameter.
        Dim ParameterIDList As New List(Of Integer)
        Dim UnitFamilyList As New List(Of Integer)
        Dim UnitsList As New List(Of String)
        Dim RowOffset As Integer
        Dim ColumnOffset As Integer
        ' Set only for export type 0 when its single parameter is a two-value one; it switches
        ' that item to the multi-column layout so the second value gets its own column, header and
        ' units.
        Dim HasDP As Boolean


        ' Passed unchanged as the first argument of GetForceSetSingleExcelExportValue; nothing in
        ' this method changes it.
        RowOffset = 1
        ColumnOffset = 0
        HasDP = False 'for SNPA.



        ' Type 0 is one parameter from one force set, 1 is one parameter from all force sets, 2 is
        ' all parameters from one force set, and 3 is all parameters from all force sets. Any
        ' other value leaves every list empty, so no loop below runs and nothing is written.
        Select Case ExportItem.ExportType
            Case 0 ' exporting one item from a force set.
                ForceSetIndex = ForceSetManager.GetForceSetIndexFromID(ExportItem.ObjectTag)
                TagIndexList.Add(ExportItem.ObjectTag, ForceSetIndex)
                ParameterIDList.Add(ExportItem.ParameterID)
                UnitFamilyList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)
                ' Only type 0 tests for a two-value parameter, because types 1 to 3 already use
                ' the layout with a parameter-name row.
                If ComponentData.ForceSumOutputParams(ExportItem.ParameterID).SpecialOptions = 1 Then HasDP = True

            Case 1 ' exporting an item from all force sets.
                ' Replaces the empty list with one holding every force set of this object type,
                ' already sorted by tag.
                TagIndexList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                ParameterIDList.Add(ExportItem.ParameterID)
                UnitFamilyList.Add(ExportItem.UnitFamily)
                UnitsList.Add(ExportItem.Units)

            Case 2 ' Exporting all items from a force set.
                ForceSetIndex = ForceSetManager.GetForceSetIndexFromID(ExportItem.ObjectTag)
                TagIndexList.Add(ExportItem.ObjectTag, ForceSetIndex)
                ' Fills the three parallel lists in place with every output parameter of the
                ' source object type.
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ParameterIDList, UnitFamilyList, UnitsList, 0)

            Case 3 ' exporting all items from all force sets
                TagIndexList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ParameterIDList, UnitFamilyList, UnitsList, 0)

        End Select

        ' ------------------------- Build Excel Header -----------------------------------------
        ' initialize variables
        Dim HeaderString As String = ""
        ' All offsets start at zero, so with headers or units turned off the data block starts at
        ' the start cell itself.
        Dim ParamHeaderRowOffset As Integer = 0
        Dim ParamHeaderColOffset As Integer = 0
        Dim UnitsHeaderRowOffset As Integer = 0
        Dim UnitsHeaderColOffset As Integer = 0
        Dim CommentString2 As String
        ' set options based on export item type
        Dim excelRow As Integer
        Dim excelColumn As Integer
        Dim excelA1 As String
        ' Converts the item's A1 start cell into the row and column numbers that anchor every
        ' header, units and data cell written below.
        CommonStrings.ConvertExcelCellReferenceToRC(ExportItem.StartCell, excelRow, excelColumn, excelA1)
        If ExportItem.ExcelHeader Then
            ' Select Case True runs the first case whose expression is True; the two cases are
            ' exact complements, so exactly one runs. Single layout, start B2, header and units
            ' on: force-set name in B2, value in C2, units in D2.
            Select Case True
                Case ExportItem.ExportType = 0 And Not HasDP ' exporting one item from a force set, no DP
                    ' force set names
                    ParamHeaderRowOffset = 0
                    ParamHeaderColOffset = 1
                ' Multi-column layout, start B2, header and units on: parameter names in row 2
                ' from column C, units in row 3, force-set names in column B from row 4, and data
                ' from C4.
                Case ExportItem.ExportType <> 0 Or HasDP
                    ParamHeaderRowOffset = 1
                    ParamHeaderColOffset = 1
            End Select
        End If
        If ExportItem.ExcelUnits Then
            Select Case True
                Case ExportItem.ExportType = 0 And Not HasDP ' exporting one item from a force set
                    UnitsHeaderRowOffset = 0
                    UnitsHeaderColOffset = 0
                Case ExportItem.ExportType <> 0 Or HasDP
                    UnitsHeaderRowOffset = 1
                    UnitsHeaderColOffset = 0
            End Select
        End If

        If ExportItem.ExcelHeader Then
            ' add force set names
            Dim ii As Integer = 0
            ' Reuses ForceSetIndex as the loop variable; ii counts rows, so each force set gets
            ' the next row below the header rows.
            For Each ForceSetIndex In TagIndexList.Values

                HeaderString = ForceSetManager(ForceSetIndex).ForceSetName
                ' In the single layout the parameter name is appended to the force-set name
                ' because there is no separate parameter-name row; type 0 has exactly one
                ' parameter, so ii is 0 here.
                If ExportItem.ExportType = 0 AndAlso Not HasDP Then HeaderString &= " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(ii))

                ' The check must come before the write, otherwise it would always see the value
                ' just written and report a collision.
                CheckForCellData(ExcelWorkbook.Name,
                                  ExcelWorksheet,
                                  WhatDataIsOverwritten.Header,
                                  ExportItemRow,
                                  excelRow + ParamHeaderRowOffset + UnitsHeaderRowOffset + ii,
                                  excelColumn)
                ExcelWorksheet.Cells(excelRow + ParamHeaderRowOffset + UnitsHeaderRowOffset + ii, excelColumn).Value2 = HeaderString
                ii += 1
            Next

            ' add parameter names
            If ExportItem.ExportType <> 0 OrElse HasDP Then
                ' Counts the extra columns inserted so far by two-value parameters. With
                ' parameters A (two-value) and B and column offset 1 from column c: A goes in c+1,
                ' its second header in c+2, and B in c+1+1+1 = c+3.
                Dim SpecOption As Integer = 0
                For ii = 0 To ParameterIDList.Count - 1

                    HeaderString = GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(ii))

                    CheckForCellData(ExcelWorkbook.Name,
                                  ExcelWorksheet,
                                  WhatDataIsOverwritten.Header,
                                  ExportItemRow,
                                  excelRow,
                                  excelColumn + ParamHeaderColOffset + ii + SpecOption)
                    ExcelWorksheet.Cells(excelRow, excelColumn + ParamHeaderColOffset + ii + SpecOption).Value2 = HeaderString

                    ' check for force sum param that contains 2 values (value and temporal location)
                    If ComponentData.ForceSumOutputParams(ParameterIDList(ii)).SpecialOptions = 1 Then
                        SpecOption += 1
                        ' The second column's header is taken from the parameter ID that follows
                        ' this one.
                        HeaderString = GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(ii) + 1)
                        CheckForCellData(ExcelWorkbook.Name,
                                  ExcelWorksheet,
                                  WhatDataIsOverwritten.Header,
                                  ExportItemRow,
                                  excelRow,
                                  excelColumn + ParamHeaderColOffset + ii + SpecOption)
                        ExcelWorksheet.Cells(excelRow, excelColumn + ParamHeaderColOffset + ii + SpecOption).Value2 = HeaderString

                    End If

                Next
            End If

        End If

        ' add units
        If ExportItem.ExcelUnits Then
            ' Uses the same column shifting as the parameter-name row, so units line up under
            ' their parameter names.
            Dim SpecOption As Integer = 0
            For ii As Integer = 0 To ParameterIDList.Count - 1
                Select Case UnitsList(ii)
                    ' Units "None", "N/A" and "ALL" leave the units cell unwritten.
                    Case "None", "N/A", "ALL"
                        ' no units to write

                    Case Else
                        Select Case True
                            ' Single layout: the units go one column to the right of the value
                            ' cell, which makes them two columns right of the start when the
                            ' header is on.
                            Case ExportItem.ExportType = 0 And Not HasDP
                                CheckForCellData(ExcelWorkbook.Name,
                                                 ExcelWorksheet,
                                                 WhatDataIsOverwritten.Units,
                                                 ExportItemRow,
                                                 excelRow,
                                                 excelColumn + ParamHeaderColOffset + 1)
                                ExcelWorksheet.Cells(excelRow, excelColumn + ParamHeaderColOffset + 1).Value2 = UnitsList(ii)
                            Case ExportItem.ExportType <> 0 Or HasDP
                                CheckForCellData(ExcelWorkbook.Name,
                                    ExcelWorksheet,
                                    WhatDataIsOverwritten.Units,
                                    ExportItemRow,
                                    excelRow + ParamHeaderRowOffset,
                                    excelColumn + ParamHeaderColOffset + ii + SpecOption)
                                ExcelWorksheet.Cells(excelRow + ParamHeaderRowOffset, excelColumn + ParamHeaderColOffset + ii + SpecOption).Value2 = UnitsList(ii)

                                ' check for force sum param that contains 2 values (value and temporal location) add units for it
                                If ComponentData.ForceSumOutputParams(ParameterIDList(ii)).SpecialOptions = 1 Then
                                    SpecOption += 1
                                    ' The second column of a two-value parameter is always
                                    ' labelled "seconds", whatever units the first column has.
                                    HeaderString = "seconds"
                                    CheckForCellData(ExcelWorkbook.Name,
                                                     ExcelWorksheet,
                                                     WhatDataIsOverwritten.Units,
                                                     ExportItemRow,
                                                     excelRow + ParamHeaderRowOffset,
                                                     excelColumn + ParamHeaderColOffset + ii + SpecOption)
                                    ExcelWorksheet.Cells(excelRow + ParamHeaderRowOffset, excelColumn + ParamHeaderColOffset + ii + SpecOption).Value2 = HeaderString

                                End If
                        End Select
                End Select

            Next
        End If

        ' ------------------------- Build Excel Data Block -----------------------------------------
        Dim CommentSpecOptions As Integer = 0
        Dim SpecOptionsForComment As Integer = 0
        Dim TextOnlyOutput As Boolean
        For JJ As Integer = 0 To ParameterIDList.Count - 1

            ' PDP - if the output is text only don't check the unit or perform a conversion
            TextOnlyOutput = CheckExportTextOnlyType(ExportItem.SourceObjectType, ParameterIDList(JJ))

            If Not TextOnlyOutput Then
                IsPressureParam = False
                IsTempParam = False

                ' get unit conversion if necessary
                Select Case UnitFamilyList(JJ)
                    ' the valid unit families for text include None (-1), n/a(0), and ALL (-1000)
                    ' process the infrequent conversions in the block below if other special
                    ' params need to be added make sure to add the UnitFamily ID
                    Case -1 ' None
                        ConversionFactor = 1
                    Case 6 ' pressure
                        IsPressureParam = True
                    Case 7 ' temperature
                        IsTempParam = True
                    Case Else
                        UnitString = UnitFamily(UnitFamilyList(JJ)).BaseUnit

                        ConversionFactor = GetConversionFactor(UnitFamilyList(JJ), UnitString, UnitsList(JJ))
                End Select
            End If

            'for all items.
            Dim ForceSetIndexRowStart As Integer = 0
            Dim ForceSetIndexRowEnd As Integer = TagIndexList.Count - 1
            Dim ForceSetIndexColStart As Integer = JJ
            Select Case ExportItem.SourceObjectType
                ' For these object types the loop is narrowed to a single row: parameter JJ is
                ' paired with the tag at position JJ and written at row JJ in the first data
                ' column. TagIndexList must then hold at least as many entries as there are
                ' parameters.
                Case ComponentData.objtypesEnum.objtypeSizingBranch,
                    ComponentData.objtypesEnum.objtypeBranchParams
                    ' this is the only CT output that is for each branch, which makes it like a 
                    ' "per force set ouput". 
                    ' flip the for loop around (i.e. for each output param, inlcude the value )
                    ForceSetIndexRowStart = JJ
                    ForceSetIndexRowEnd = JJ
                    ForceSetIndexColStart = 0
            End Select

            For TagListIndex As Integer = ForceSetIndexRowStart To ForceSetIndexRowEnd
                Dim CommentString As String = ""
                ' Restarts from the count carried over from earlier parameters, so each row's
                ' two-value shift is counted afresh.
                SpecOptionsForComment = CommentSpecOptions
                Dim DataRowOffset As Integer
                Dim DataColOffset As Integer

                If TextOnlyOutput Then
                    ' Text-only values are read by tag, by force-set index and by parameter ID.
                    TextValue = FileIO_Mod.GetStringExcelExportValue(ExportItem.SourceObjectType, TagIndexList.Keys(TagListIndex), TagIndexList.Values(TagListIndex), ParameterIDList(JJ), -1)
                Else
                    ' Returns the value in position 0 and the second value in position 1; both are
                    ' read, so the list must hold at least two entries.
                    Dim ValueList As List(Of Single) = FileIO_Mod.GetForceSetSingleExcelExportValue(RowOffset,
                                                                        TagIndexList.Keys(TagListIndex),
                                                                        ParameterIDList(JJ),
                                                                        SolveMod.GetForceIncludeIndexFromOutputCtrl)
                    ' The second value is captured now, but it is written only for two-value
                    ' parameters.
                    Value = ValueList(0)
                    SumValue = ValueList(1)

                    ' convert units or convert into a special string
                    If Not (Value > Common_Mod.GetSpecialOutputFlags(0, True)) Then

                        CommentString = Common_Mod.GetSpecialOutputText(Value)
                    ElseIf IsPressureParam Then
                        ' this stays here for speed it is an infrequent conversion and we only want to 
                        ' get the ambient pressure when we need to
                        If Not IsPressAbsolute(UnitsList(JJ)) Then
                            AmbientPressurePSIA = ComponentData.SystemData.PAmbientPSIA
                        Else
                            AmbientPressurePSIA = 0
                        End If
                        Value = ConvertPressure(Value, "", UnitsList(JJ), AmbientPressurePSIA)

                    ElseIf IsTempParam Then
                        Value = ConvertTemperature(Value, "", UnitsList(JJ))
                    Else
                        ' Uses the factor set for this parameter before the row loop.
                        Value *= ConversionFactor

                    End If
                End If

                ' print to the excel cells: 
                ' print the data 
                ' If there is a comment than the string is output in the cell, if not the convert value is
                DataRowOffset = excelRow + ParamHeaderRowOffset + UnitsHeaderRowOffset
                DataColOffset = excelColumn + ParamHeaderColOffset + UnitsHeaderColOffset

                ' Three cases: a special-value flag writes its text, a text-only parameter writes
                ' its string, and anything else writes the converted number plus, for two-value
                ' parameters, the second value.
                If CommentString.Length > 0 Then
                    CheckForCellData(ExcelWorkbook.Name,
                                     ExcelWorksheet,
                                     WhatDataIsOverwritten.Data,
                                     ExportItemRow,
                                     DataRowOffset + TagListIndex,
                                     DataColOffset + ForceSetIndexColStart + SpecOptionsForComment)
                    ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                        DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).Value2 = CommentString
                    ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                        DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).NumberFormat = EXCELNUMBERFORMAT
                    ' The second column is left unwritten here, but the counter still advances so
                    ' later parameters keep their columns.
                    If ComponentData.ForceSumOutputParams(ParameterIDList(JJ)).SpecialOptions = 1 Then SpecOptionsForComment += 1
                ElseIf TextOnlyOutput Then
                    CheckForCellData(ExcelWorkbook.Name,
                                     ExcelWorksheet,
                                     WhatDataIsOverwritten.Data,
                                     ExportItemRow,
                                     DataRowOffset + TagListIndex,
                                     DataColOffset + ForceSetIndexColStart + SpecOptionsForComment)
                    ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                        DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).Value2 = TextValue
                    ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                        DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).NumberFormat = EXCELNUMBERFORMAT
                Else
                    CheckForCellData(ExcelWorkbook.Name,
                                     ExcelWorksheet,
                                     WhatDataIsOverwritten.Data,
                                     ExportItemRow,
                                     DataRowOffset + TagListIndex,
                                     DataColOffset + ForceSetIndexColStart + SpecOptionsForComment)
                    ExcelWorksheet.Cells(DataRowOffset + TagListIndex, DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).Value2 = Value
                    ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                        DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).NumberFormat = EXCELNUMBERFORMAT
                    ' The second value goes one column to the right, and the counter stays
                    ' advanced so the next parameter shifts over.
                    If ComponentData.ForceSumOutputParams(ParameterIDList(JJ)).SpecialOptions = 1 Then
                        SpecOptionsForComment += 1
                        CheckForCellData(ExcelWorkbook.Name,
                                     ExcelWorksheet,
                                     WhatDataIsOverwritten.Data,
                                     ExportItemRow,
                                     DataRowOffset + TagListIndex,
                                     DataColOffset + ForceSetIndexColStart + SpecOptionsForComment)
                        ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                            DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).Value2 = SumValue
                        ExcelWorksheet.Cells(DataRowOffset + TagListIndex,
                            DataColOffset + ForceSetIndexColStart + SpecOptionsForComment).NumberFormat = EXCELNUMBERFORMAT
                    End If
                End If

                If ExportItem.ExcelComments Then

                    ' Steps back one column so the first comment lands on the value cell; the
                    ' second comment below re-advances it, leaving the count as the data write
                    ' left it.
                    If ComponentData.ForceSumOutputParams(ParameterIDList(JJ)).SpecialOptions = 1 Then
                        SpecOptionsForComment -= 1
                    End If

                    ' Looks up the force-set index for this row's position so the comment names
                    ' the right force set.
                    ForceSetIndex = TagIndexList.Values(TagListIndex)
                    CommentString2 = ForceSetManager(ForceSetIndex).ForceSetName
                    CommentString2 &= " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(JJ))

                    ' The label is the force-set name and parameter name; ProcessComments appends
                    ' the units when they are meaningful.
                    ProcessComments(ExcelWorksheet,
                                    ExportItemRow,
                                    DataRowOffset + TagListIndex,
                                    DataColOffset + ForceSetIndexColStart + SpecOptionsForComment,
                                    CommentString2,
                                    UnitsList(JJ))

                    If ComponentData.ForceSumOutputParams(ParameterIDList(JJ)).SpecialOptions = 1 Then
                        SpecOptionsForComment += 1
                        CommentString2 = ForceSetManager(ForceSetIndex).ForceSetName
                        ' As with the header, the second column's label comes from the next
                        ' parameter ID.
                        CommentString2 &= " " & GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ParameterIDList(JJ) + 1)

                        ProcessComments(ExcelWorksheet,
                                        ExportItemRow,
                                        DataRowOffset + TagListIndex,
                                        DataColOffset + ForceSetIndexColStart + SpecOptionsForComment,
                                        CommentString2,
                                        "seconds")

                    End If

                End If
            Next
            ' Passes the last row's shift on as the base column shift for the next parameter.
            CommentSpecOptions = SpecOptionsForComment

        Next

    End Sub

    ''' <summary>
    ''' Has no body: calling it writes nothing to the worksheet.
    ''' </summary>
    Friend Sub ProcessExcelExportItemDesignReq(ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ExportItem As ExcelExportItem, ExportItemRow As Integer)

    End Sub

    ''' <summary>
    ''' Maps a cost parameter ID to a cost-type value and reads that one value from the export data.
    ''' IDs 12, 16 and 17 instead return sums of several reads: 12 sums items 1 and 2, 16 sums 3, 9
    ''' and 4, and 17 sums 1, 2, 3, 9 and 4. An ID not listed reads with CostType left at the enum's
    ''' zero value.
    ''' </summary>
    Private Function GetCostValueForExcel(ExportParamID As Integer, SourceObjectType As ComponentData.objtypesEnum, ExportObjTag As Integer, ExportObjIndex As Integer, TransFileIndex As Integer, TimeStep As Integer) As Single
        Dim CostType As GlobalDeclarations.optobjCostTypeEnum

        Select Case ExportParamID
            Case 10
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
            Case 11
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation
            Case 12 ' obsolete
                Return (FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 1, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 2, TimeStep))
            Case 13
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance
            Case 14
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeDowntime
            Case 15
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeOperation
            Case 16 ' obsolete
                Return (FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 3, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 9, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 4, TimeStep))
            Case 17 ' obsolete
                Return (FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 1, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 2, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 3, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 9, TimeStep) + FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, 4, TimeStep))

            Case 20
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeFlowVolume
            Case 21
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInnerSurface
            Case 22
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypePipeWeight
            Case 23
                CostType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypePipeFluidWeight

        End Select
        Return FileIO_Mod.GetSingleExcelExportValue(TransFileIndex, SourceObjectType, ExportObjTag, ExportObjIndex, CostType, TimeStep)
    End Function
    ''' <summary>
    ''' Keyed by worksheet name; each list holds the A1 references already written. It is declared
    ''' without New, so it must be created before CheckForCellData runs. Entries persist across
    ''' calls, which is how writes from different export items to the same cell are detected.
    ''' </summary>
    Private CollisionOverwriteList As SortedList(Of String, List(Of String))

    ''' <summary>
    ''' Runs two independent checks: an optional one against the cell's current content, and an
    ''' unconditional one against cells already written during this export run. Each check reports
    ''' through AddError and does not stop the write.
    ''' </summary>
    Private Sub CheckForCellData(ExcelWorkbookName As String,
                                 ByRef ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet,
                                 OverwrittenData As WhatDataIsOverwritten,
                                 ExcelExportItemRow As Integer,
                                 ExcelRow As Integer,
                                 ExcelColumn As Integer)

        Dim CurrentCellData As String
        Dim CellReference As String
        ' The A1 text serves both as the location shown in messages and as the key in the
        ' collision list.
        CellReference = CommonStrings.BuildExcelA1String(ExcelRow, ExcelColumn)

        ' check if the cell has data in it and if the output is going to overwrite the cell unintentionally. The user input output code needs to check separately
        If ShowSheetCellOverwrites Then ' only check this if the option is checked
            CurrentCellData = CStr(ExcelWorksheet.Cells(ExcelRow, ExcelColumn).Value2)
            ' Comments are always reported, because ProcessComments calls this only when the cell
            ' already has a comment and the cell's text says nothing about that.
            If CurrentCellData <> "" Or OverwrittenData = WhatDataIsOverwritten.Comments Then ' always show collisions with comments
                Select Case OverwrittenData
                    Case WhatDataIsOverwritten.Data
                        AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " data output overwrote the data in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                                 & """ on Sheet """ & ExcelWorksheet.Name & """.")


                    Case WhatDataIsOverwritten.Header
                        AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " header output overwrote the data in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                                 & """ on Sheet """ & ExcelWorksheet.Name & """.")

                    Case WhatDataIsOverwritten.Units
                        AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " units output overwrote the data in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                                 & """ on Sheet """ & ExcelWorksheet.Name & """.")

                    Case WhatDataIsOverwritten.Comments
                        AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " comment output overwrote the comments in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                                 & """ on Sheet """ & ExcelWorksheet.Name & """.")

                    ' Guide data has no export item row, so its message omits the row number.
                    Case WhatDataIsOverwritten.GuideData
                        AddError("Excel Export Guide output overwrote the data in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                                 & """ on Sheet """ & ExcelWorksheet.Name & """.")
                End Select
            End If
        End If

        ' The first write to a sheet creates its empty list, so nothing on that sheet can collide
        ' yet.
        If Not CollisionOverwriteList.ContainsKey(ExcelWorksheet.Name) Then
            ' the worksheet has not been accessed do not worry about collisions
            Dim TempCellList As New List(Of String)
            CollisionOverwriteList.Add(ExcelWorksheet.Name, TempCellList)
        End If

        ' The list holds only sheet name and cell, not which item wrote it, so any second recorded
        ' write to a cell is reported. A colliding cell is not added again, which keeps each list
        ' free of duplicates.
        If CollisionOverwriteList(ExcelWorksheet.Name).Contains(CellReference) Then
            Select Case OverwrittenData
                Case WhatDataIsOverwritten.Data
                    AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " data output overwrote the data from a previous export item in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                             & """ on Sheet """ & ExcelWorksheet.Name & """.")


                Case WhatDataIsOverwritten.Header
                    AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " header output overwrote the data from a previous export item in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                             & """ on Sheet """ & ExcelWorksheet.Name & """.")

                Case WhatDataIsOverwritten.Units
                    AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " units output overwrote the data from a previous export item in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                             & """ on Sheet """ & ExcelWorksheet.Name & """.")

                Case WhatDataIsOverwritten.Comments
                    AddError("Excel Export Row " & CStr(ExcelExportItemRow) & " comment output overwrote the data from a previous export item in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                             & """ on Sheet """ & ExcelWorksheet.Name & """.")

                Case WhatDataIsOverwritten.GuideData
                    AddError("Excel Export Guide output overwrote the data from a previous export item in cell """ & CellReference & """ in Excel Workbook """ & ExcelWorkbookName _
                             & """ on Sheet """ & ExcelWorksheet.Name & """.")
            End Select

        Else
            ' add the cell to the collision list
            CollisionOverwriteList(ExcelWorksheet.Name).Add(CellReference)

        End If


    End Sub

    ''' <summary>
    ''' Creates and adds a comment about a parameter and it's units. This allows the user to know
    ''' what units in what to mean value is in or the exporting unit definitions. 
    ''' </summary>
    ''' <param name="ExcelWorksheet"></param>
    ''' <param name="ExportItemRow"></param>
    ''' <param name="ExcelRow"></param>
    ''' <param name="ExcelColumn"></param>
    ''' <param name="Parameter"></param>
    ''' <param name="Units"></param>
    ''' <remarks></remarks>
    Private Sub ProcessComments(ByVal ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ExportItemRow As Integer, ByVal ExcelRow As Integer, ByVal ExcelColumn As Integer, ByVal Parameter As String, ByVal Units As String)
        ' Builds "Parameter in Units", for example "Set1 Max Force in lbf"; the units part is
        ' dropped for the none, n/a and all markers and for an empty string.
        Dim CommentString As String
        ' build comment
        CommentString = Parameter
        ' only share units in a comment if the units have a value and it isn't none, n/a or all
        Select Case Units
            Case ExcelExportManager.NONE_STRING, ExcelExportManager.NA_STRING, ExcelExportManager.ALL_STRING
                ' do nothing
            Case ""
                ' do nothing 
            Case Else ' has units
                CommentString = CommentString & " in " & Units
        End Select
        'clear any comments that may already be there
        If ExcelWorksheet.Cells(ExcelRow, ExcelColumn).Comment IsNot Nothing Then
            CheckForCellData(ExcelWorkbook.Name,
                             ExcelWorksheet,
                             WhatDataIsOverwritten.Comments,
                             ExportItemRow,
                             ExcelRow,
                             ExcelColumn)
            ExcelWorksheet.Cells(ExcelRow, ExcelColumn).ClearComments()
        End If

        'write the comment in cell
        ExcelWorksheet.Cells(ExcelRow, ExcelColumn).AddComment(CommentString)

    End Sub

    ''' <summary>
    ''' Copies the item's three output flags into four flags; headers and parameter names both
    ''' follow ExcelHeader, and all four are assigned on every call.
    ''' </summary>
    Private Sub SetProcessBools(ByRef ExportItem As ExcelExportItem,
                                ByRef NeedToProcessHeaders As Boolean,
                                ByRef NeedToProcessParameters As Boolean,
                                ByRef NeedToProcessUnits As Boolean,
                                ByRef NeedToProcessComments As Boolean)
        If ExportItem.ExcelHeader Then
            NeedToProcessHeaders = True
            NeedToProcessParameters = True
        Else
            NeedToProcessHeaders = False
            NeedToProcessParameters = False
        End If

        If ExportItem.ExcelUnits Then
            NeedToProcessUnits = True
        Else
            NeedToProcessUnits = False
        End If

        If ExportItem.ExcelComments Then
            NeedToProcessComments = True

        Else
            NeedToProcessComments = False

        End If
    End Sub

    ''' <summary>
    ''' figure out if the export item is a parameter that has a aspecial value output. Check for Text only output and force text output.
    ''' </summary>
    ''' <param name="SourceObjectType"></param>
    ''' <param name="ParameterIDToGet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckExportTextOnlyType(SourceObjectType As ComponentData.objtypesEnum, ParameterIDToGet As Integer) As Boolean

        ' First check ID values that signall special values, then use the force set value.
        Select Case ParameterIDToGet
            Case ALL_VALUE, -999, -1
                Return True
        End Select


        ' the enum list is sorted by component for speed and to allow multiple enums that have the same value
        Select Case SourceObjectType
            Case Is = ComponentData.objtypesEnum.objtypePipe
                Return ComponentData.PipeOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypePipeHTOutput
                Return ComponentData.PipeHTOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypePipeInternal
                Return ComponentData.PipeInternalParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeSlurryOutput
                Return ComponentData.SlurryOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeJct
                Return ComponentData.JctOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypePumpSummary
                Return ComponentData.PumpSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeValveSummary
                Return ComponentData.ValveSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeHexSummary
                Return ComponentData.HexSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeTankSummary
                Return ComponentData.TankSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypePipeTransient
                Return ComponentData.PipeTransOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeSlurryTransient
                Return ComponentData.SlurryTransOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeJctTransient
                Return ComponentData.JctTransOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypePumpTransient
                Return ComponentData.PumpTransSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeValveTransient
                Return ComponentData.ValveTransSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeHexTransient
                Return ComponentData.HexTransSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeTankTransient
                Return ComponentData.TankTransSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeForceSet
                ' Force-set parameters are looked up in the same ForceSumOutputParams table used
                ' above for the two-value test.
                Return ComponentData.ForceSumOutputParams(ParameterIDToGet).TextOnlyOutput
            Case Is = ComponentData.objtypesEnum.objtypeSizingSizingTable
                Return ComponentData.PipeOptOutputParams(ParameterIDToGet).TextOnlyOutput
            ' These three object types share one cost report parameter table.
            Case Is = ComponentData.objtypesEnum.objtypeAddLoss, ComponentData.objtypesEnum.objtypeCostReportPipes,
                ComponentData.objtypesEnum.objtypeCostReportJcts
                Return ComponentData.CostReportOutputParams(ParameterIDToGet).TextOnlyOutput

        End Select
        ' Object types without a table of their own are treated as numeric output, so their values
        ' go through unit conversion.
        Return False

    End Function


#End Region


End Class
