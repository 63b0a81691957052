' Keeps the list of Excel export items and maps a click on an output grid to what that click would
' export: table, column, row or single value, for which object type, object, parameter and units.
' GetInfoFromGridClick decodes the click from the grid's mouse-down cell, name and tag, and calls
' GetParameterIDAndTextAndUnitsText to find the parameter under a clicked column.
' ExportItemAlreadyExists runs that decoding and compares the result with every stored item.
' ForExistingItemsAsk then uses the ForExistingItems setting to add a new item, open the existing
' ones, or ask. Other members keep apply flags and object tags on stored items in step.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports DevExpress.XtraSpreadsheet.Tables
Imports DevExpress.Office.Crypto
Imports DevExpress.Office.Utils
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet

Partial Friend Class ExcelExportManager

    ''' <summary>
    ''' Backing store for the default Item property and for every search here. Position in this list
    ''' is what Item indexes, while ExportItemID is the identity used by the ID list methods.
    ''' </summary>
    Private ExcelExportItemList As New List(Of ExcelExportItem)

    ''' <summary>
    ''' How ForExistingItemsAsk reacts when a clicked grid selection already matches one or more
    ''' stored items.
    ''' </summary>
    Friend Enum ExcelExportExistingItemEnum
        AddNewItem
        SelectExisting
        Ask
    End Enum

    ''' <summary>
    ''' Kind of selection a grid click stands for; GetInfoFromGridClick chooses among the first four
    ''' from the clicked row and column.
    ''' </summary>
    Friend Enum ExportTypeEnum
        grdExportTypeSingleValue
        grdExportTypeColumn
        grdExportTypeRow
        grdExportTypeTable
        grdExportTypeGraph
        grdExportTypeOther
    End Enum

    Friend Enum ExcelExportGeneralInformationEnum
        ModelTitle
        AnalysisRunDateTime
        InputFileName
        OutputFileName
        ScenarioName
        ScenarioFullPathName
        FluidDatabase
        FluidName
        FluidPressure
        FluidTemperature
        FluidDensity
        FluidViscosity
        FluidVaporPressure
        AllGeneralAreaInformation
    End Enum

    ''' <summary>
    ''' Labels stored in an item's Units in place of the sentinel numbers -1, NA_VALUE and
    ''' ALL_VALUE; ExportItemAlreadyExists swaps them in before comparing units.
    ''' </summary>
    Friend Shared NONE_STRING As String
    Friend Shared NA_STRING As String
    Friend Shared ALL_STRING As String
    ''' <summary>
    ''' Sentinel parameter or units value meaning not applicable.
    ''' </summary>
    Friend Const NA_VALUE As Integer = -999
    ''' <summary>
    ''' Sentinel meaning every parameter, assigned as both parameter ID and units text for row and
    ''' table exports.
    ''' </summary>
    Friend Const ALL_VALUE As Integer = -1000

    Private Enum WhatDataIsOverwritten
        Data
        Header
        Units
        Comments
        GuideData
    End Enum

    ''' <summary>
    ''' Returns the header text without units for one parameter by indexing the output parameter
    ''' array of the given object type with the parameter ID. Sentinel IDs give an empty string, and
    ''' a type matched by no case returns Nothing because the result is never assigned.
    ''' </summary>
    Private Function GetParameterHeaderNoUnits(SourceObjectType As objtypesEnum, ParameterIDToGet As Integer) As String
        ' -1 is grouped with the two sentinels here, as in ExportItemAlreadyExists, where units of
        ' "-1" mean none.
        Select Case ParameterIDToGet
            Case ALL_VALUE, NA_VALUE, -1
                GetParameterHeaderNoUnits = ""
                Exit Function
        End Select

        Select Case SourceObjectType
            Case objtypesEnum.objtypePipe
                GetParameterHeaderNoUnits = PipeOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypePipeHTOutput
                GetParameterHeaderNoUnits = PipeHTOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypePipeInternal
                GetParameterHeaderNoUnits = PipeInternalParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeSlurryOutput 
                GetParameterHeaderNoUnits = SlurryOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeJct
                GetParameterHeaderNoUnits = JctOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypePumpSummary 
                GetParameterHeaderNoUnits = PumpSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeValveSummary 
                GetParameterHeaderNoUnits = ValveSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeHexSummary 
                GetParameterHeaderNoUnits = HexSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeTankSummary 
                GetParameterHeaderNoUnits = TankSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeTransientMaxMin
                GetParameterHeaderNoUnits = PipeTransOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeSlurryTransient 
                GetParameterHeaderNoUnits = SlurryTransOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeJctTransient 
                GetParameterHeaderNoUnits = JctTransOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypePumpTransient 
                GetParameterHeaderNoUnits = PumpTransSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeValveTransient 
                GetParameterHeaderNoUnits = ValveTransSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeHexTransient 
                GetParameterHeaderNoUnits = HexTransSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeTankTransient 
                GetParameterHeaderNoUnits = TankTransSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeForceSet 
                GetParameterHeaderNoUnits = ForceSumOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeSizingSizingTable
                GetParameterHeaderNoUnits = PipeOptOutputParams(ParameterIDToGet).HeaderNoUnits
            ' Both cost report types and the added loss type read the same parameter array.
            Case objtypesEnum.objtypeCostReportPipes
                GetParameterHeaderNoUnits = CostReportOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeCostReportJcts
                GetParameterHeaderNoUnits = CostReportOutputParams(ParameterIDToGet).HeaderNoUnits
            Case objtypesEnum.objtypeAddLoss
                GetParameterHeaderNoUnits = CostReportOutputParams(ParameterIDToGet).HeaderNoUnits
        End Select
    End Function

    ''' <summary>
    ''' Returns the first non-null summary grid on the output form whose Tag equals the given tag,
    ''' or Nothing when none does.
    ''' </summary>
    Friend Function GetSummaryGridFromTag(ByVal Tag As String) As Output_Form.SummaryGrid
        Dim theGrid As Output_Form.SummaryGrid
        For Each theGrid In FORMOutput.GRDLST_Summary
            If theGrid IsNot Nothing Then
                If theGrid.Tag = Tag Then
                    GetSummaryGridFromTag = theGrid
                    Exit Function
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Position-based access into the export list. An index below zero, or at or past Count, yields
    ''' Nothing instead of throwing; with three items, Item(3) and Item(-1) both return Nothing.
    ''' </summary>
    Default Friend ReadOnly Property Item(ByVal Index As Integer) As ExcelExportItem
        Get
            Dim count As Integer
            count = ExcelExportItemList.Count
            If Index >= 0 And Index < count Then
                Item = CType(ExcelExportItemList.Item(Index), ExcelExportItem)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Moves stored items from an old object tag to a new one. Pipe items follow only a pipe
    ''' change. Junction items and pump, heat exchanger, valve and tank summary items all follow
    ''' only a junction change. Items of any other type are never touched.
    ''' </summary>
    Friend Sub ChangeObjTag(ByRef ObjType As objtypesEnum, ByRef OldTag As Integer, ByRef NewTag As Integer)
        ' In EXE mode any error raised inside the loop is skipped and the loop goes on with the
        ' next item.
        If EXE_Mode Then On Error Resume Next

        Dim ItemCount As Integer

        For ItemCount = 0 To ExcelExportItemList.Count - 1
            With ExcelExportItemList.Item(ItemCount)
                Select Case .SourceObjectType
                    Case objtypesEnum.objtypePipe
                        If ObjType = objtypesEnum.objtypePipe Then
                            If .ObjectTag = OldTag Then .ObjectTag = NewTag
                        End If
                    Case objtypesEnum.objtypeJct,
                        objtypesEnum.objtypePumpSummary, objtypesEnum.objtypeHexSummary, objtypesEnum.objtypeValveSummary, objtypesEnum.objtypeTankSummary
                        If ObjType = objtypesEnum.objtypeJct Then
                            If .ObjectTag = OldTag Then .ObjectTag = NewTag
                        End If
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' True for pipe, junction and the four summary types that ChangeObjTag also keeps in step; any
    ''' other type falls out of the Select and returns the Boolean default, False.
    ''' </summary>
    Friend Function IsValidExcelExportTable(ByVal TableType As objtypesEnum) As Boolean
        Select Case TableType
            Case objtypesEnum.objtypePipe
                Return True
            Case objtypesEnum.objtypeJct, objtypesEnum.objtypePumpSummary, objtypesEnum.objtypeHexSummary, objtypesEnum.objtypeValveSummary, objtypesEnum.objtypeTankSummary
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Builds a new list holding the ExportItemID of each item whose ApplyToExport flag is set, in
    ''' list order; SetAppliedItemIDsFromList can restore the flags from such a list.
    ''' </summary>
    Friend Function GetListofAppliedItemIDs() As List(Of Integer)
        GetListofAppliedItemIDs = New List(Of Integer)
        For Each theExportItem As ExcelExportItem In ExcelExportItemList
            If theExportItem.ApplyToExport Then
                GetListofAppliedItemIDs.Add(theExportItem.ExportItemID)
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets each item's flag from membership in the given list, so items absent from it are cleared
    ''' rather than left as they were. With items 3, 5 and 7 and the list {3, 7}, items 3 and 7 are
    ''' applied and 5 is cleared; IDs in the list that match no item are ignored.
    ''' </summary>
    Friend Function SetAppliedItemIDsFromList(ByVal LocalIDList As List(Of Integer))
        For Each theExportItem As ExcelExportItem In ExcelExportItemList
            If LocalIDList.Contains(theExportItem.ExportItemID) Then
                theExportItem.ApplyToExport = True
            Else
                theExportItem.ApplyToExport = False
            End If
        Next
    End Function

    Friend Sub ClearAllApplyFlags()
        For Each theExportItem As ExcelExportItem In ExcelExportItemList
            theExportItem.ApplyToExport = False
        Next
    End Sub

    ''' <summary>
    ''' Decodes the grid click the same way GetInfoFromGridClick does and collects the ID of every
    ''' stored item matching it on export type, object type, object index, parameter ID and units.
    ''' Returns True when the list holds any ID after the search.
    ''' </summary>
    Friend Function ExportItemAlreadyExists(ByRef QuickGrid As AFTGrid _
                                            , Optional ByRef LocatedExportItemID As List(Of Integer) = Nothing)
        'RETURNS A LIST OF AN ITEM THAT ALREADY EXISTS
        Dim ExportType As ExportTypeEnum
        Dim ObjectType As objtypesEnum
        Dim ObjectIndex As Integer
        Dim ParameterIDSelected As Integer
        Dim ParameterTextSelected As String
        Dim UnitsSelected As String
        Dim ObjectIndexToTest As Integer

        GetInfoFromGridClick(QuickGrid, ExportType, ObjectType, ObjectIndex, ParameterIDSelected, ParameterTextSelected, UnitsSelected)
        ' Clicked units come back as text, so the three sentinel numbers are swapped for the
        ' stored labels to compare with Units as saved. A row click gives CStr(-1000), which is
        ' "-1000" and becomes ALL_STRING.
        Dim LocalUnits As String = UnitsSelected
        If UnitsSelected = CStr(-1) Then LocalUnits = NONE_STRING
        If UnitsSelected = CStr(NA_VALUE) Then LocalUnits = NA_STRING
        If UnitsSelected = CStr(ALL_VALUE) Then LocalUnits = ALL_STRING
        ' A list is only created when none is passed, so IDs already in a caller's list stay in it
        ' and also count toward a True result.
        If LocatedExportItemID Is Nothing Then LocatedExportItemID = New List(Of Integer)
        For Each theExportItem As ExcelExportItem In ExcelExportItemList
            Select Case ObjectType
                Case objtypesEnum.objtypePipe
                    ' Stored items hold object tags while the click gives an index, so each item's
                    ' tag is turned into an index of the kind that matches the clicked type.
                    ObjectIndexToTest = PipeIndexFromTag(theExportItem.ObjectTag)
                ' Graph types assign nothing here, so ObjectIndexToTest keeps the value from the
                ' previous item, or zero for the first.
                Case objtypesEnum.objtypeProfileGraph, objtypesEnum.objTypePumpSystemCurveGraph, objtypesEnum.objtypeSlurrySystemCurveGraph,
                        objtypesEnum.objtypeForceGraph, objtypesEnum.objtypePFAGraph,
                        objtypesEnum.objtypeTransientPipeGraph, objtypesEnum.objtypeTransientJctGraph
                Case Else
                    ObjectIndexToTest = JctIndexFromTag(theExportItem.ObjectTag)
            End Select

            ' Non-short-circuit And is used, so all five comparisons run for every item.
            If theExportItem.ExportType = ExportType And theExportItem.SourceObjectType = ObjectType _
                        And ObjectIndexToTest = ObjectIndex And theExportItem.ParameterID = ParameterIDSelected _
                        And theExportItem.Units = LocalUnits Then
                LocatedExportItemID.Add(theExportItem.ExportItemID)
            End If
        Next

        If LocatedExportItemID.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works out what a mouse-down on a grid refers to and returns it through the ByRef arguments.
    ''' Row zero is the header row and column zero the row header column, and their combination
    ''' picks table, column, row or single value. Any output a branch does not assign keeps the
    ''' value the caller passed in.
    ''' </summary>
    Friend Sub GetInfoFromGridClick(ByRef QuickGrid As AFTGrid _
                                            , ByRef ExportType As ExportTypeEnum _
                                            , ByRef ObjectType As objtypesEnum _
                                            , ByRef ObjectIndex As Integer _
                                            , ByRef ParameterIDSelected As Integer _
                                            , ByRef ParameterTextSelected As String _
                                            , ByRef UnitsSelected As String)
        ' Select Case True takes the first case whose condition holds; a negative row or column
        ' matches none and leaves ExportType as passed in.
        Select Case True
            Case QuickGrid.MouseDownRow = 0 And QuickGrid.MouseDownCol = 0
                ExportType = ExportTypeEnum.grdExportTypeTable
            Case QuickGrid.MouseDownRow = 0 And QuickGrid.MouseDownCol > 0
                ExportType = ExportTypeEnum.grdExportTypeColumn
            Case QuickGrid.MouseDownRow > 0 And QuickGrid.MouseDownCol = 0
                ExportType = ExportTypeEnum.grdExportTypeRow
            Case QuickGrid.MouseDownRow > 0 And QuickGrid.MouseDownCol > 0
                ExportType = ExportTypeEnum.grdExportTypeSingleValue
        End Select
        ' Three grids are told apart by control name before the tag is looked at.
        If QuickGrid.Name = "GRD_GSCGoals" Then
            ObjectType = objtypesEnum.objtypeGSCGoal
        ElseIf QuickGrid.Name = "GRD_GSCVariables" Then
            ObjectType = objtypesEnum.objtypeGSCVariable
        ElseIf QuickGrid.Name = "GRD_CostReport" Then
            ObjectType = objtypesEnum.objtypeCostReport
        Else
            Select Case QuickGrid.Tag
                Case FORMOutput.GridTagPipe
                    ObjectType = objtypesEnum.objtypePipe
                Case FORMOutput.GridTagPipeTransient
                    ObjectType = objtypesEnum.objtypePipeTransient
                Case FORMOutput.GridTagJctTransient
                    ObjectType = objtypesEnum.objtypeJctTransient
                Case FORMOutput.GridTagPipeHeatTransfer
                    ObjectType = objtypesEnum.objtypePipeHTOutput
                Case FORMOutput.GridTagForceSummary
                    ObjectType = objtypesEnum.objtypeForceSet
                Case FORMOutput.GridTagPipeSlurry
                    ObjectType = objtypesEnum.objtypeSlurryOutput
                Case FORMOutput.GridTagPipeSlurryTransient
                    ObjectType = objtypesEnum.objtypeSlurryTransient
                Case FORMOutput.GridTagPipeMaxMinSummary
                    ObjectType = objtypesEnum.objtypePipeTransientMaxMin
                Case FORMOutput.GridTagPipeInternal
                    ObjectType = objtypesEnum.objtypePipeInternal
                Case FORMOutput.GridTagPipeOptimization
                    ObjectType = objtypesEnum.objtypeSizingSizingTable
                Case FORMOutput.GridTagPipeConstraints
                    ObjectType = objtypesEnum.objtypeSizingPipeDesignReq
                ' These tags have empty cases, so ObjectType keeps its incoming value for them.
                Case FORMOutput.GridTagPipeDatabaseSource
                Case FORMOutput.GridTagJctOptimization
                Case FORMOutput.GridTagJctConstraints(JunctionTypeEnum.STANDARD)
                    ObjectType = objtypesEnum.objtypeSizingJctDesignReq
                Case FORMOutput.GridTagJctConstraints(JunctionTypeEnum.PUMP)
                    ObjectType = objtypesEnum.objtypeSizingPumpDesignReq
                Case FORMOutput.GridTagJctConstraints(JunctionTypeEnum.CONTROL_VALVE)
                    ObjectType = objtypesEnum.objtypeSizingControlValveDesignReq
                Case FORMOutput.GridTagJctDatabaseSource
                Case FORMOutput.GridTagJct
                    ObjectType = objtypesEnum.objtypeJct
                Case Else
                    ' Any other tag is searched for among the junction set grid tags in slots 1 to
                    ' 29.
                    For Count = 1 To 29
                        If FORMOutput.GridTagJctSet(Count) = QuickGrid.Tag Then
                            ObjectType = objtypesEnum.objtypeJct
                            Exit For
                        End If
                    Next
                    ' The summary tags are only searched while ObjectType still equals
                    ' objtypeBoth, so a junction set match above skips this. Slots 1, 3, 5 and 7
                    ' give pump, valve, heat exchanger and tank summaries, each even slot after
                    ' them the transient version, and slots 9 to 11 leave ObjectType unchanged.
                    If ObjectType = objtypesEnum.objtypeBoth Then
                        For Count = 1 To 11
                            If FORMOutput.GridTagSummary(Count) = QuickGrid.Tag Then
                                Select Case Count
                                    Case 1
                                        ObjectType = objtypesEnum.objtypePumpSummary
                                    Case 3
                                        ObjectType = objtypesEnum.objtypeValveSummary
                                    Case 5
                                        ObjectType = objtypesEnum.objtypeHexSummary
                                    Case 7
                                        ObjectType = objtypesEnum.objtypeTankSummary
                                    Case 2
                                        ObjectType = objtypesEnum.objtypePumpTransient
                                    Case 4
                                        ObjectType = objtypesEnum.objtypeValveTransient
                                    Case 6
                                        ObjectType = objtypesEnum.objtypeHexTransient
                                    Case 8
                                        ObjectType = objtypesEnum.objtypeTankTransient
                                End Select
                            End If
                        Next
                    End If
            End Select
        End If

        ' Column and single value clicks read the parameter under the clicked column. Row and
        ' table clicks stand for every parameter, so they get ALL_VALUE as ID and as units text.
        Select Case ExportType
            Case ExportTypeEnum.grdExportTypeSingleValue
                GetParameterIDAndTextAndUnitsText(QuickGrid, ObjectType, ParameterIDSelected, ParameterTextSelected, UnitsSelected)
                ' RowData of the clicked row gives the object index; for a column click that row
                ' is zero.
                ObjectIndex = CInt(QuickGrid.RowData(QuickGrid.MouseDownRow))
            Case ExportTypeEnum.grdExportTypeColumn
                GetParameterIDAndTextAndUnitsText(QuickGrid, ObjectType, ParameterIDSelected, ParameterTextSelected, UnitsSelected)
                ObjectIndex = CInt(QuickGrid.RowData(QuickGrid.MouseDownRow))
            Case ExportTypeEnum.grdExportTypeRow
                ParameterIDSelected = ALL_VALUE
                ParameterTextSelected = "all"
                UnitsSelected = CStr(ALL_VALUE)
                ObjectIndex = CInt(QuickGrid.RowData(QuickGrid.MouseDownRow))
            Case ExportTypeEnum.grdExportTypeTable
                ParameterIDSelected = ALL_VALUE
                ParameterTextSelected = "all"
                UnitsSelected = CStr(ALL_VALUE)
                ObjectIndex = 0       'careful
        End Select
    End Sub


    ''' <summary>
    ''' Finds the parameter shown in the clicked grid column by walking the display order entries
    ''' for the object type, then looks up that parameter's header text. A type with no display
    ''' order chosen in the first Select leaves all three outputs untouched.
    ''' </summary>
    Private Sub GetParameterIDAndTextAndUnitsText(ByRef QuickGrid As AFTGrid _
                                            , ByRef ObjectType As objtypesEnum _
                                            , ByRef ParameterIDReturned As Integer _
                                            , ByRef ParameterTextReturned As String _
                                            , ByRef UnitsReturned As String)
        Dim DDStruct() As OutputDisplayStruct
        Dim OutputParams() As OutputParameter
        Dim ExtraOffset As Integer = 0

        Select Case ObjectType
            Case objtypesEnum.objtypePipe
                DDStruct = OutputData.DisplayOrderPipe
                OutputParams = PipeOutputParams
            Case objtypesEnum.objtypePipeHTOutput
                DDStruct = OutputData.DisplayOrderPipeHT
                OutputParams = PipeHTOutputParams
                ' When the results diagnostic column is shown these grids have one extra column,
                ' so each entry's GridColumn is shifted by one before comparing. GridColumn 4 then
                ' matches a click in column 5.
                If OutputData.ShowResultsDiagCol = 1 Then ExtraOffset = 1
            Case objtypesEnum.objtypeJct
                DDStruct = OutputData.DisplayOrderJct
                OutputParams = JctOutputParams
            Case objtypesEnum.objtypePumpSummary
                DDStruct = OutputData.DisplayOrderPumpSum
                OutputParams = PumpSumOutputParams
                If OutputData.ShowResultsDiagCol = 1 Then ExtraOffset = 1
            Case objtypesEnum.objtypeValveSummary
                DDStruct = OutputData.DisplayOrderValveSum
                OutputParams = ValveSumOutputParams
            Case objtypesEnum.objtypePipeTransientMaxMin
                DDStruct = OutputData.DisplayOrderPipeTrans
                OutputParams = PipeTransOutputParams
            Case objtypesEnum.objtypeForceSet
                DDStruct = OutputData.DisplayOrderForceSum
                OutputParams = ForceSumOutputParams
            Case Else
                Exit Sub
        End Select


        Select Case ObjectType
            Case objtypesEnum.objtypeGSCGoal, objtypesEnum.objtypeGSCVariable,
                    objtypesEnum.objtypeSizingPipeDesignReq, objtypesEnum.objtypeSizingJctDesignReq,
                    objtypesEnum.objtypeSizingPumpDesignReq, objtypesEnum.objtypeSizingControlValveDesignReq
                Exit Sub
        End Select
        ' Entries are read from index 1; index zero of the display order array is skipped.
        For CountDD = 1 To DDStruct.Length - 1
            Dim theDDStruct As OutputDisplayStruct = DDStruct(CountDD)
            Dim LocalColToCheck As Integer = Integer.MinValue
            Dim nextTransMaxMinGridCol As Integer = Integer.MinValue
            ' For every type but max/min, the clicked column is compared directly with each
            ' entry's GridColumn.
            If ObjectType <> objtypesEnum.objtypePipeTransientMaxMin Then
                LocalColToCheck = QuickGrid.MouseDownCol
            Else
                'must identify if it is a transient maxmin column, and if so, which transient maxmin column the sub column belongs to
                If DDStruct(CountDD).TransMaxMinGridCol <> 0 Then
                    ' The loop bound runs one past the last index so the check below can end the
                    ' loop without reading out of range.
                    For CountNextTransCol As Integer = CountDD + 1 To DDStruct.Length
                        If CountNextTransCol = DDStruct.Length Then
                            'no more transient cols
                            Exit For
                        End If
                        nextTransMaxMinGridCol = DDStruct(CountNextTransCol).TransMaxMinGridCol
                        If nextTransMaxMinGridCol > 0 Then Exit For
                    Next
                    ' A later entry holding 0, or no later entry, leaves the range open up to Integer.MaxValue.
                    If nextTransMaxMinGridCol = 0 Or nextTransMaxMinGridCol = Integer.MinValue Then nextTransMaxMinGridCol = Integer.MaxValue
                    If QuickGrid.MouseDownCol >= theDDStruct.TransMaxMinGridCol And QuickGrid.MouseDownCol < nextTransMaxMinGridCol Then
                        LocalColToCheck = DDStruct(CountDD).GridColumn
                    End If
                End If
            End If
            ' The first matching entry wins. If none matches, ParameterIDReturned and
            ' UnitsReturned keep their incoming values and the header search below uses that
            ' incoming ID.
            If theDDStruct.GridColumn + ExtraOffset = LocalColToCheck Then
                ParameterIDReturned = DDStruct(CountDD).ParamID
                UnitsReturned = DDStruct(CountDD).OutputDisplayUnits
                Exit For
            End If
        Next
        ' Header text is returned wrapped in double quote characters, so a header Flow comes back
        ' with the quotes included.
        For Each TheParameter In OutputParams
            If TheParameter IsNot Nothing Then 'not really necessary, but can't see why it is getting skipped?
                If TheParameter.ID = ParameterIDReturned Then
                    ParameterTextReturned = """" & TheParameter.HeaderNoUnits & """"
                    Exit For
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Acts on a click whose selection already matches the stored items listed in
    ''' LocalExportItemID, according to the ForExistingItems setting.
    ''' </summary>
    Friend Sub ForExistingItemsAsk(ByRef FormExcelExportManager As ExcelExportManager_Form _
                                   , ByRef QuickGrid As AFTGrid _
                                   , ByRef LocalExportItemID As List(Of Integer))
        ' AddNewItem takes OpenWhenAdding from ExcelExportMgr. With it off, the new item is saved
        ' without showing the manager, as the Ask branch's Add New Item does.
        Select Case ExcelExportMgr.ForExistingItems
            Case ExcelExportExistingItemEnum.AddNewItem
                'LOADS FORM WITH REGULAR INFORMATION FROM GRID
                FormExcelExportManager.SetInitialInfo(QuickGrid)
                If ExcelExportMgr.OpenWhenAdding = True Then FormExcelExportManager.ShowDialog(FORMOutput) Else FormExcelExportManager.SaveExportItems()
            ' Select Existing loads the form with the matching IDs. When the manager is not to be
            ' opened on adding, nothing is added and the user is told why.
            Case ExcelExportExistingItemEnum.SelectExisting
                If OpenWhenAdding = True Then
                    'LOADS FORM WITH ITEMS ALREADY THERE
                    FormExcelExportManager.SetInitialInfo(LocalExportItemID)
                    FormExcelExportManager.ShowDialog(FORMOutput)
                Else
                    ShowMessage("This item already exists in the Excel Export Manager. " _
                                                & "It will not be added because you have chosen not to open the Excel Export Manager when adding items.",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.NONE,
                                MessageBoxDefaultButton.Button1, Nothing, 0)
                End If
            ' Ask shows a two-option dialog: the first option behaves like Add New Item, and the
            ' second opens the manager on the existing items whatever the open setting.
            Case ExcelExportExistingItemEnum.Ask
                'LOADS A SMALL FORM WITH JUST A CHOICE OF OPENING THE EXCEL EXPORT MANAGER
                'BASED ON MY CHOICE, EITHER LOAD WITH EXISTING ITEMS OR LOAD WITH NEW ITEM
                Dim FormGoals As New General_RadioButtons_Form
                FormGoals.StartPosition = FormStartPosition.CenterParent
                FormGoals.NumOptions = 2
                FormGoals.Name = "Item Exists"
                FormGoals.MinimizeBox = False
                FormGoals.MaximizeBox = False
                FormGoals.ControlBox = False
                FormGoals.ShowHelp = False
                FormGoals.ShowRemember = False
                FormGoals.ShowOnlyDontShowAgain = False
                FormGoals.ShowCancel = True
                FormGoals.ShowIcon = False
                FormGoals.ShowInTaskbar = False
                FormGoals.Text = "Item Exists"
                FormGoals.LBL_GeneralOptions.Text = "This item already exists in the Excel Export Manager. What would you like to do?"
                FormGoals.OPT_GeneralOptions_Option1.Text = "Add New Item"
                FormGoals.OPT_GeneralOptions_Option2.Text = "Select Existing"

                Dim FormReturn As System.Windows.Forms.DialogResult = FormGoals.ShowDialog(FORMOutput)
                ' Cancel, or any result other than OK, leaves the export list as it was.
                If FormReturn <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ' OptChosen is zero-based: 0 is the first option, Add New Item, and 1 is Select
                ' Existing.
                If FormGoals.OptChosen = 0 Then
                    FormExcelExportManager.SetInitialInfo(QuickGrid)
                    If OpenWhenAdding = True Then
                        FormExcelExportManager.ShowDialog(FORMOutput)
                    Else
                        FormExcelExportManager.SaveExportItems()
                    End If
                ElseIf FormGoals.OptChosen = 1 Then
                    FormExcelExportManager.SetInitialInfo(LocalExportItemID)
                    FormExcelExportManager.ShowDialog(FORMOutput)
                End If
        End Select
    End Sub

End Class

''' <summary>
''' Exception built with no message text or inner exception passed, so a handler tells it apart by
''' its type alone.
''' </summary>
Friend Class WorkbookNotFoundException
    Inherits Exception
    Sub New()
        MyBase.New()
    End Sub
 End Class

''' <summary>
''' Same shape as WorkbookNotFoundException: a parameterless exception recognised only by its type.
''' </summary>
Friend Class ExcelUserEditModeException
    Inherits Exception
    Sub New()
        MyBase.New()
    End Sub
End Class


''' <summary>
''' Another exception type with no message or data of its own; catching it by type is what
''' distinguishes it.
''' </summary>
Friend Class StopProcessing_Exception
    Inherits Exception
    Sub New()
        MyBase.New()
    End Sub
End Class
