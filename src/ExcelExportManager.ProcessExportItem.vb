Option Strict Off
Option Explicit On

Imports MatLibImpulse10V
Imports Microsoft.Office.Interop

Partial Friend Class ExcelExportManager

    ''' <summary>
    ''' Applied as the NumberFormat of every data cell, including text and flag cells.
    ''' </summary>
    Dim EXCELNUMBERFORMAT As String

    ''' <summary>
    ''' Writes one export item in three passes: headers, then units, then data, with an optional
    ''' comment on each data cell. Every cell is passed to CheckForCellData before it is written.
    ''' Rows and columns are 1-based, as in Excel.
    ''' </summary>
    Friend Sub ProcessExcelExportItem(ByRef ExcelWorksheet As Excel.Worksheet, ExportItem As ExcelExportItem, ExportItemRow As Integer)

        'process an excel export item.
        'NOTE: excel will be indexed from 1

        Dim calculatedValue As Single, outputText As String
        ' Keys are object tags, so the tags are written in ascending tag order. A duplicate tag
        ' would make Add throw.
        Dim ExcelItemsList As New SortedList(Of Integer, Integer) 'first object tag, then index
        Dim ExcelParameterList As New List(Of Integer)
        Dim ExcelUnitFamilyList As New List(Of Integer)
        Dim ExcelOutputUnitList As New List(Of String)
        Dim objectText As String

        ' Fixed for every value in this export, so all cells come from the same start time and
        ' time step.
        Dim calcGivenStartTime As Integer = 1
        Dim whichTimeStep As Integer = 0

        Dim unitConversionfactor As Single
        Dim isTextOnlyType As Boolean
        Dim baseUnitsString As String
        Dim parameterValue As String
        Dim PAmbientPSIA As Single

        Dim isPressureType As Boolean
        Dim isTemperatureType As Boolean 'If temperature it needs to be converted from C or K to deg F or R
        Dim costType As optobjCostTypeEnum

        'these offsets are used when printing to represent the row and column offset from the starting cell
        Dim HeaderColOffset As Integer
        Dim HeaderRowOffset As Integer
        Dim UnitsColOffset As Integer
        Dim UnitsRowOffset As Integer

        Dim printUnitText As String
        Dim printObjectText As String
        Dim objectType As objtypesEnum
        Dim tagStartRow As Integer
        Dim tagStartColumn As Integer

        Dim unitStr As String

        Dim ObjIndex As Integer
        Dim startCell As String

        Select Case ExportItem.ExportType
            Case ExcelExportItem.expExportType.Entire_params

                Select Case ExportItem.SourceObjectType
                    Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeHTOutput, objtypesEnum.objtypeSizingSizingTable, objtypesEnum.objtypeCostReportPipes
                        ObjIndex = Workspace_Mod.PipeIndexFromTag(ExportItem.ObjectTag)
                    Case Else
                        ' Junction tags may arrive negative, so the index is looked up by the
                        ' absolute value while the signed tag stays the list key.
                        ObjIndex = JctIndexFromTag(Math.Abs(ExportItem.ObjectTag))
                End Select
                ' Entire_params exports one tag and the single parameter given by the item.
                ExcelItemsList.Add(ExportItem.ObjectTag, ObjIndex)

                ExcelParameterList.Add(ExportItem.ParameterID)
                ExcelUnitFamilyList.Add(ExportItem.UnitFamily)
                ExcelOutputUnitList.Add(ExportItem.Units)

            Case ExcelExportItem.expExportType.All_fromObject
                'get all items pertaining to very similar objects

                objectType = ExportItem.SourceObjectType

                ' All tags of this object type share the one parameter given by the item.
                ExcelItemsList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                ExcelParameterList.Add(ExportItem.ParameterID)
                ExcelUnitFamilyList.Add(ExportItem.UnitFamily)
                ExcelOutputUnitList.Add(ExportItem.Units)

            Case ExcelExportItem.expExportType.Params_for_1obj

                Select Case ExportItem.SourceObjectType
                    Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeHTOutput, objtypesEnum.objtypeSizingSizingTable, objtypesEnum.objtypeCostReportPipes
                        ObjIndex = Workspace_Mod.PipeIndexFromTag(ExportItem.ObjectTag)
                        ExcelItemsList.Add(ExportItem.ObjectTag, ObjIndex)
                        FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ExcelParameterList, ExcelUnitFamilyList, ExcelOutputUnitList, 0)
                    Case Else
                        ObjIndex = JctIndexFromTag(Math.Abs(ExportItem.ObjectTag))
                        ExcelItemsList.Add(ExportItem.ObjectTag, ObjIndex)
                        FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ExcelParameterList, ExcelUnitFamilyList, ExcelOutputUnitList, 0)
                End Select

            Case ExcelExportItem.expExportType.Spc_param_alltags
                objectType = ExportItem.SourceObjectType
                ' All tags of this object type with every output parameter of that type.
                ExcelItemsList = FileIO_Mod.GetSortedTagIndexList(ExportItem.SourceObjectType)
                FileIO_Mod.GetListOfOutputParams(ExportItem.SourceObjectType, ExcelParameterList, ExcelUnitFamilyList, ExcelOutputUnitList, 0)

        End Select

        'define default values to prevent what is shown in the debugger
        objectText = ""
        HeaderRowOffset = 0
        HeaderColOffset = 0

        UnitsRowOffset = 0
        UnitsColOffset = 0

        printUnitText = ""
        startCell = ""
        ' Turns the A1-style start cell into the 1-based row and column that every offset below is
        ' added to.
        CommonStrings.ConvertExcelCellReferenceToRC(ExportItem.StartCell, tagStartRow, tagStartColumn, startCell)

        If ExportItem.ExcelHeader Then
            'set the row/column offsets when writing the headers for the parameters
            Select Case ExportItem.SourceObjectType
                Case objtypesEnum.objtypeGSCVariable, objtypesEnum.objtypeGSCGoal
                    HeaderRowOffset = 0
                    HeaderColOffset = 1

                Case Else
                    Select Case ExportItem.ExportType
                        Case ExcelExportItem.expExportType.Entire_params

                            'for example the top left of a parameter will be 1 row inside the top left of its tag (one row below the tag) and one column inside (to the right of the tag)
                            HeaderRowOffset = 0
                            HeaderColOffset = 1

                        Case Else
                            ' Reserves the row above the data for the parameter headers written
                            ' along tagStartRow.
                            HeaderRowOffset = 1 'always 1 because we always offset a row to account for the tag number
                            HeaderColOffset = 1
                    End Select

            End Select

        End If

        If ExportItem.ExcelUnits Then
            'set the rwo/column offsets when writing the units for the parameters
            Select Case ExportItem.SourceObjectType
                Case objtypesEnum.objtypeGSCVariable, objtypesEnum.objtypeGSCGoal
                    UnitsRowOffset = 0
                    UnitsColOffset = 0

                Case Else
                    Select Case ExportItem.ExportType
                        Case ExcelExportItem.expExportType.Entire_params
                            UnitsRowOffset = 0
                            UnitsColOffset = 0

                        Case Else
                            UnitsRowOffset = 1 ' If we write a header as well as do a spc param for all tags then add rows so the units go under the header
                            UnitsColOffset = 0

                    End Select

            End Select
        End If

        'Write Header
        If ExportItem.ExcelHeader Then

            For pCnt = 0 To ExcelItemsList.Values.Count - 1
                ObjIndex = ExcelItemsList.Values(pCnt)

                Select Case ExportItem.SourceObjectType

                    Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeHTOutput, objtypesEnum.objtypeSizingSizingTable, objtypesEnum.objtypeCostReportPipes 'pipe
                        objectText = PipeObj(ObjIndex).NumberAndName(True, 1, False)

                    Case objtypesEnum.objtypeValveSummary 'valve summary
                        'get the pipe # for the valve
                        If JctObj(ObjIndex).JctType = 27 Then ' EPE add actual valve type number
                            ' The sign of ObjectTag chooses which pipe number labels the valve:
                            ' negative uses PipeNumber(3), positive uses PipeNumber(2). Junction
                            ' lookups use the absolute tag.
                            If ExportItem.ObjectTag < 0 Then
                                objectText = " " + CommonStrings.AddBrackets("P" + CommonStrings.ToSTR(Math.Abs(JctObj(ObjIndex).PipeNumber(3))), False)
                            Else
                                objectText = " " + CommonStrings.AddBrackets("P" + CommonStrings.ToSTR(Math.Abs(JctObj(ObjIndex).PipeNumber(2))), False)
                            End If
                        Else
                            objectText = ""

                        End If

                        objectText = JctObj(ObjIndex).NumberAndName(True, 1, False) + objectText

                    Case Else
                        objectText = JctObj(ObjIndex).NumberAndName(True, 1, False)

                End Select

                Select Case ExportItem.SourceObjectType
                    Case Else
                        If ExportItem.ExportType = ExcelExportItem.expExportType.Entire_params Then
                            ' Entire_params writes one cell for the object, so the parameter name
                            ' is appended to the tag text instead of getting its own header cell.
                            objectText += " " + GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ExcelParameterList.Item(pCnt))
                        End If

                End Select

                'replace entire object data in the cell (not just the header text in the cell). Don't know how to do just text replacement in excel

                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, tagStartRow + HeaderRowOffset + UnitsRowOffset + pCnt, tagStartColumn)
                ' Tag names go down the start column, one row per tag, below the header and units
                ' rows.
                ExcelWorksheet.Cells(tagStartRow + HeaderRowOffset + UnitsRowOffset + pCnt, tagStartColumn).Value2 = objectText

            Next

            'Print parameter headers unless it is "entire parameters for 1 object". Entire parameters is in the excel column because it is part of one object and goes vertically down into rows
            'Don't print header if it is GSC.
            If ExportItem.ExportType <> ExcelExportItem.expExportType.Entire_params And Not (ExportItem.SourceObjectType = objtypesEnum.objtypeGSCGoal Or ExportItem.SourceObjectType = objtypesEnum.objtypeGSCVariable) Then
                For pCnt = 0 To ExcelParameterList.Count - 1
                    objectText = GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ExcelParameterList.Item(pCnt))

                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, tagStartRow, tagStartColumn + HeaderColOffset + pCnt)
                    ExcelWorksheet.Cells(tagStartRow, tagStartColumn + HeaderColOffset + pCnt).Value2 = objectText

                Next
            End If


        End If

        If ExportItem.ExcelUnits Then

            'look for unit strings that are not in the unit library
            For pCnt = 0 To ExcelParameterList.Count - 1
                unitStr = ExcelOutputUnitList.Item(pCnt)

                Select Case unitStr
                    ' These unit strings are not written to a units cell at all.
                    Case "None", "N/A", "ALL"
                        'skip
                        Continue For
                    Case Else
                End Select

                Select Case ExportItem.SourceObjectType
                    Case objtypesEnum.objtypeGSCVariable, objtypesEnum.objtypeGSCGoal
                        CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, tagStartRow + pCnt, tagStartColumn + HeaderColOffset + 1)
                        ExcelWorksheet.Cells(tagStartRow + pCnt, tagStartColumn + HeaderColOffset + 1).Value2 = ExcelOutputUnitList.Item(pCnt)
                    Case Else

                        Select Case ExportItem.ExportType
                            Case ExcelExportItem.expExportType.Entire_params
                                ' Worked example for Entire_params with a header and start cell
                                ' B2. The tag and parameter name go in B2, the value in C2 and the
                                ' unit in D2. Without a header, the value moves to B2 and the unit
                                ' to C2.
                                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, tagStartRow, tagStartColumn + HeaderColOffset + 1)
                                'if entire parameters go units under the param number in the 4th row (after the tag number, the header name and the unit if all tags is chosen).
                                ExcelWorksheet.Cells(tagStartRow, tagStartColumn + HeaderColOffset + 1).Value2 = ExcelOutputUnitList.Item(pCnt)
                            Case Else
                                'print this entire parameter list to the right along one row after 1 header row - the units row.
                                CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, tagStartRow + HeaderRowOffset, tagStartColumn + HeaderColOffset + pCnt)
                                ' The units row sits just under the header row, one column per
                                ' parameter.
                                ExcelWorksheet.Cells(tagStartRow + HeaderRowOffset, tagStartColumn + HeaderColOffset + pCnt).Value2 = ExcelOutputUnitList.Item(pCnt)
                        End Select
                End Select

            Next

        End If

        'Loop to write the data in each row in each column
        For pCnt = 0 To ExcelParameterList.Count - 1

            isTextOnlyType = CheckExportTextOnlyType(ExportItem.SourceObjectType, ExcelParameterList.Item(pCnt))
            ' Text-only parameters skip unit conversion and are written as returned.
            If Not isTextOnlyType Then
                'get the conversion factor for each 
                isPressureType = False
                isTemperatureType = False

                ' Family -1 uses a factor of 1, and families 6 and 7 are converted later by value.
                ' Every other family gets a multiplicative factor from its base unit to the chosen
                ' output unit.
                Select Case ExcelUnitFamilyList.Item(pCnt)
                    Case -1 'no unit family
                        unitConversionfactor = 1
                    Case 6 'pressure
                        isPressureType = True
                    Case 7 'temperature
                        isTemperatureType = True
                    Case Else
                        baseUnitsString = Units_Mod.UnitFamily(ExcelUnitFamilyList.Item(pCnt)).BaseUnit
                        unitConversionfactor = GetConversionFactor(ExcelUnitFamilyList.Item(pCnt), baseUnitsString, ExcelOutputUnitList.Item(pCnt))

                End Select

            End If

            ' The slurry factor stacks on the base-to-output factor from above, so a slurry value
            ' is first brought to the common unit and then to the chosen output unit. Parameters
            ' not listed here keep the plain factor.
            If ExportItem.SourceObjectType = objtypesEnum.objtypeSlurryOutput Then 'For slurry output need to convert both the slurry and base to common output units
                Select Case ExcelParameterList.Item(pCnt)
                    Case 4, 6 'convert from SG (water) to lbm/ft^3 with the actual water density
                        unitConversionfactor *= Convert_To_lbm_ft3("S.G. water")

                    Case 5
                        unitConversionfactor *= Convert_To_lbm_ft3("kg/m3")

                    Case 11
                        unitConversionfactor *= Convert_To_lbm_p_sec_ft("Pa-sec")

                    Case 12, 13, 14, 48, 51, 52 'convert from m/s to ft/s before going into the imperial units
                        unitConversionfactor *= Convert_to_FPS("meters/sec")

                    Case 7, 8, 9, 10, 15
                        'do nothing
                    Case 16, 17
                        unitConversionfactor *= Convert_To_Feet("mm") 'convert from mm to feet before going into imperial units

                End Select
            End If

            'loop through the loop alone if it is By parameter, here we essentially want to swap the row index and pCnt.
            Dim beginFirstIndex As Integer = 0
            Dim beginSecondIndex As Integer = ExcelItemsList.Count - 1
            Dim secondIndex As Integer = pCnt
            Select Case ExportItem.SourceObjectType
                Case objtypesEnum.objtypeGSCVariable, objtypesEnum.objtypeGSCGoal
                    beginFirstIndex = pCnt
                    beginSecondIndex = pCnt
                    secondIndex = 0
            End Select

            For tagCnt = beginFirstIndex To beginSecondIndex


                ' Reset for every cell so that a flag label from the previous tag is not written
                ' again.
                parameterValue = ""
                If isTextOnlyType Then
                    outputText = FileIO_Mod.GetStringExcelExportValue(ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), ExcelParameterList.Item(pCnt), -1)

                Else
                    'Get the value
                    If ExportItem.SourceObjectType = objtypesEnum.objtypeCostReportPipes Or ExportItem.SourceObjectType = objtypesEnum.objtypeCostReportJcts Then
                        'check for the absolute cost types first
                        Select Case ComponentData.CostReportOutputParams(ExcelParameterList.Item(pCnt)).OutputCtrlName
                            Case "Material Costs"
                                costType = optobjCostTypeEnum.optobjCostTypeMaterial
                            Case "Installation Costs"
                                costType = optobjCostTypeEnum.optobjCostTypeInstallation
                            Case "Subtotal of Non-Recurring Costs"
                                'get the material and the installation costs and add them
                                calculatedValue = GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), 1, whichTimeStep) + GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), 2, whichTimeStep)

                            Case "Maintenance Costs"
                                costType = optobjCostTypeEnum.optobjCostTypeMaintenance
                            Case "Downtime Costs"
                                costType = optobjCostTypeEnum.optobjCostTypeDowntime
                            Case "Operation Costs"
                                costType = optobjCostTypeEnum.optobjCostTypeOperation
                            Case "Subtotal of Recurring Costs"
                                'get the maintenance, downtime and operation costs and add them
                                calculatedValue = GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), optobjCostTypeEnum.optobjCostTypeMaintenance, whichTimeStep) + GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), optobjCostTypeEnum.optobjCostTypeDowntime, whichTimeStep) + GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), optobjCostTypeEnum.optobjCostTypeOperation, whichTimeStep)
                            Case "Total Cost for Object"  ' Total cost thisis deined as all of the costs for this object added together
                                calculatedValue = GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), 1, whichTimeStep) + GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), 2, whichTimeStep) + GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), 3, whichTimeStep)
                            Case "Total Flow Volume"
                                costType = optobjCostTypeEnum.optobjCostTypeFlowVolume
                            Case "Inner Surface Area"
                                costType = optobjCostTypeEnum.optobjCostTypeInnerSurface
                            Case "Total Pipe Weight"
                                costType = optobjCostTypeEnum.optobjCostTypePipeWeight
                            Case "Total Pipe and Fluid Weight"
                                costType = optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                        End Select

                        ' For every other name, the costType chosen above is fetched as a single
                        ' value.
                        Select Case ComponentData.CostReportOutputParams(ExcelParameterList.Item(pCnt)).OutputCtrlName
                            Case "Subtotal of Non-Recurring Costs", "Subtotal of Recurring Costs", "Total Cost for Object"  ' Total cost thisis deined as all of the costs for this object added together
                            Case Else

                                calculatedValue = GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), costType, whichTimeStep)
                        End Select
                    Else
                        calculatedValue = GetSingleExcelExportValue(calcGivenStartTime, ExportItem.SourceObjectType, ExcelItemsList.Keys.Item(tagCnt), ExcelItemsList.Values.Item(tagCnt), ExcelParameterList.Item(pCnt), whichTimeStep)
                    End If
                    'check and fix for special output flags: if they exist
                    If Not (calculatedValue > GetSpecialOutputFlags(0, True)) Then
                        'get the value (if not already got - have to do because could be for additional params!)
                        'a recalculated value comes back already in the output units
                        If Not CalculateSingleExcelExportValue(ExportItem.SourceObjectType, ExcelItemsList.Values.Item(tagCnt), ExcelParameterList.Item(pCnt), ExcelOutputUnitList.Item(pCnt), whichTimeStep, calculatedValue) Then
                            'if the value is a special flag
                            parameterValue = GetSpecialOutputText(calculatedValue)
                        End If

                    ElseIf isPressureType = True Then
                        'Convert values

                        ' Now based upon what type of parameter it is convert from the Base units (SI plus pressure in Pascal)
                        ' to the user defined units
                        If IsPressAbsolute(ExcelOutputUnitList.Item(pCnt)) = False Then 'Only need the P ambient if not absolute pressure
                            PAmbientPSIA = SystemData.PAmbientPSIA
                        Else
                            PAmbientPSIA = 0.0 ' Not needed but initialized to remove warning show it isn't unassigned since result doesn't matter
                        End If

                        calculatedValue = ConvertPressure(calculatedValue, "", ExcelOutputUnitList.Item(pCnt), PAmbientPSIA)

                    ElseIf isTemperatureType Then

                        calculatedValue = ConvertTemperature(calculatedValue, "", ExcelOutputUnitList.Item(pCnt))

                    Else
                        calculatedValue *= unitConversionfactor
                    End If


                End If

                'Check to see if the cell to be printed is empty. If it is not then show an error dialog asking whether to overwrite the data or cancel the export
                Dim startRow As Integer
                Dim startColumn As Integer
                ' Worked example for Spc_param_alltags with header and units on and start cell B2
                ' (row 2, column 2). Parameter headers go in row 2 from C, units go in row 3 from
                ' C, tag names go in column B from row 4, and data starts at C4. The row is
                ' 2+1+1+tagCnt and the column is 2+1+0+pCnt.
                startRow = tagStartRow + HeaderRowOffset + UnitsRowOffset
                startColumn = tagStartColumn + HeaderColOffset + UnitsColOffset

                'If the text is not empty than it is a special output value that somehow made it its way to essentially write it but write a text label (NI = No Input, NO = no Output, !! = bad input)
                If parameterValue.Length > 0 Then
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, startRow + tagCnt, startColumn + secondIndex)
                    ExcelWorksheet.Cells(startRow + tagCnt, startColumn + secondIndex).Value2 = parameterValue

                ElseIf isTextOnlyType Then 'Otherwise if it is a text only type just write the value
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, startRow + tagCnt, startColumn + secondIndex)
                    ExcelWorksheet.Cells(startRow + tagCnt, startColumn + secondIndex).Value2 = outputText

                Else 'if it is not a text type and not a special case lastly just write the value
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, startRow + tagCnt, startColumn + secondIndex)
                    ExcelWorksheet.Cells(startRow + tagCnt, startColumn + secondIndex).Value2 = calculatedValue

                End If

                ExcelWorksheet.Cells(startRow + tagCnt, startColumn + secondIndex).NumberFormat = EXCELNUMBERFORMAT

                ' Junction comments also carry the parameter name. Pipe comments carry only the
                ' pipe number and name.
                If ExportItem.ExcelComments = True Then 'only add a comment if the comment option is selected

                    Select Case ExportItem.SourceObjectType
                        Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeInternal, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeHTOutput, objtypesEnum.objtypeSizingSizingTable, objtypesEnum.objtypeCostReportPipes
                            ObjIndex = ExcelItemsList.Values.Item(tagCnt)
                            objectText = PipeObj(ObjIndex).NumberAndName(True, 1, False)

                        Case Else
                            ObjIndex = ExcelItemsList.Values.Item(tagCnt)
                            'get the object text identifier: if this is for example a valve the object text with the pipe identifier The pipe identifier helps to uniquely identify the valve and mark it as different than another identically tagged valve
                            objectText = JctObj(ObjIndex).NumberAndName(True, 1, False)
                            If ExportItem.SourceObjectType = objtypesEnum.objtypeValveSummary And JctObj(ObjIndex).JctType = 27 Then ' EPE valve type number
                                'get the pipe # for the valve
                                If ExportItem.ObjectTag < 0 Then
                                    printObjectText = " " + CommonStrings.AddBrackets("P" + CommonStrings.ToSTR(Math.Abs(JctObj(ObjIndex).PipeNumber(3))), False)
                                Else
                                    printObjectText = " " + CommonStrings.AddBrackets("P" + CommonStrings.ToSTR(Math.Abs(JctObj(ObjIndex).PipeNumber(2))), False)
                                End If
                            Else
                                printObjectText = ""
                            End If

                            objectText = JctObj(ObjIndex).NumberAndName(True, 1, False) + printObjectText

                            'add the parameter header label as objectText
                            objectText = objectText + " " + GetParameterHeaderNoUnits(ExportItem.SourceObjectType, ExcelParameterList.Item(pCnt))

                    End Select


                    ProcessComments(ExcelWorksheet, ExportItemRow, startRow + tagCnt, startColumn + secondIndex, objectText, ExcelOutputUnitList.Item(pCnt))

                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Recalculates one value for a pipe or junction and returns True only when the result is above
    ''' the special-flag threshold. Every other object type returns False, so the caller writes the
    ''' special-output label for it instead of a number.
    ''' </summary>
    Private Function CalculateSingleExcelExportValue(ByVal objectType As objtypesEnum, ByVal index As Integer, ByVal parameter As Integer, ByVal parameterUnits As String, ByVal timestep As String, ByRef calculatedValue As Double) As Boolean

        'Uses the export data to calculate a single excel export value

        Dim ValueList(index) As Double
        Dim lastTransientCalcs As Boolean
        Dim calcAll As Boolean
        Dim flowOutput As Boolean


        Select Case objectType

            Case objtypesEnum.objtypePipe
                flowOutput = False
                calcAll = True
                ' The caller passes an Integer time step, which reaches here as a String under
                ' Option Strict Off. CInt turns it back into an Integer.
                Call GetPipeOutputVars(ValueList, parameter, parameterUnits, index, flowOutput, calcAll, CInt(timestep), False)
                ' The recalculated value is returned only when it is above the threshold, so a
                ' flag never comes back as a number.
                If CDbl(ValueList(index)) > GetSpecialOutputFlags(0, True) Then
                    calculatedValue = ValueList(index)
                    Return True
                Else
                    Return False
                End If

            Case objtypesEnum.objtypeJct

                calcAll = True

                Call GetJctOutputVars(ValueList, parameter, parameterUnits, index, calcAll, CInt(timestep), lastTransientCalcs, 3, False)

                If CDbl(ValueList(index)) > GetSpecialOutputFlags(0, True) Then
                    calculatedValue = ValueList(index)
                    Return True
                Else
                    Return False
                End If

            ' These summary types have no recalculation here, so flagged values always become
            ' labels.
            Case objtypesEnum.objtypePumpSummary
                Return False
            Case objtypesEnum.objtypeValveSummary
                Return False
            Case objtypesEnum.objtypeHexSummary
                Return False
            Case objtypesEnum.objtypeTankSummary
                Return False
            Case objtypesEnum.objtypeSlurryOutput
                Return False
            Case objtypesEnum.objtypeCostReport
                ' Exit Function returns the Boolean default False, the same as the explicit Return
                ' False cases above.
                Exit Function


        End Select

        ' Object types not listed in the Select Case also fall through to here and return False.
        Exit Function

    End Function
End Class
