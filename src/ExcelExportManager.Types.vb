Option Strict Off
Option Explicit On

' The export kinds as the max/min and force set exports name them (the same numbers as
' ExportTypeEnum), the text of an export kind for the guide sheet, and a new item from a table.
Partial Friend Class ExcelExportManager

    Friend Enum ExportItemEnum
        [Single] = 0                        ' one parameter of one object
        AllObjectsOfType = 1                ' one parameter of every object
        AllOutputParamsOfSingleObj = 2      ' every parameter of one object
        AllPipeParamsAllObjectsOfType = 3   ' every parameter of every object
    End Enum

    Friend NotInheritable Class ExcelExportType
        ' The detailed (every station) max/min export of pipes.
        Friend Enum MaxMinDetailed
            MaxMinDetailedExcelData = 0       ' one parameter of one pipe
            MaxMinDetailedExcelGraph = 1      ' one parameter of every pipe
            MaxMinDetailedExcelAll = 2        ' every parameter of one pipe
            MaxMinDetailedExcelGraphAll = 3   ' every parameter of every pipe
        End Enum
    End Class

    Friend Function GetExportTypeFromKey(ByVal Key As Integer) As String
        Select Case Key
            Case ExportTypeEnum.grdExportTypeSingleValue : Return "Single Value"
            Case ExportTypeEnum.grdExportTypeColumn : Return "Column"
            Case ExportTypeEnum.grdExportTypeRow : Return "Row"
            Case ExportTypeEnum.grdExportTypeTable : Return "Table"
            Case ExportTypeEnum.grdExportTypeGraph : Return "Graph"
            Case Else : Return "Other"
        End Select
    End Function

    ' A new export item, with the next item ID, for the output table cell, row, column or table
    ' last clicked in QuickGrid.
    Friend Function NewExportItem(ByVal QuickGrid As AFTGrid) As ExcelExportItem
        Dim ExportType As ExportTypeEnum, ObjectType As objtypesEnum, ObjectIndex As Integer
        Dim ParamID As Integer, ParamText As String = "", Units As String = ""
        GetInfoFromGridClick(QuickGrid, ExportType, ObjectType, ObjectIndex, ParamID, ParamText, Units)
        If Units = CStr(-1) Then Units = NONE_STRING
        If Units = CStr(NA_VALUE) Then Units = NA_STRING
        If Units = CStr(ALL_VALUE) Then Units = ALL_STRING
        Dim Item As New ExcelExportItem With {.ExportType = ExportType, .SourceObjectType = ObjectType, .ParameterID = ParamID, .Units = If(Units, "")}
        If ObjectIndex > 0 Then
            Select Case ObjectType
                Case objtypesEnum.objtypePipe, objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeHTOutput, objtypesEnum.objtypeSlurryOutput, objtypesEnum.objtypePipeTransientMaxMin, objtypesEnum.objtypePipeInternal
                    Item.ObjectTag = PipeObj(ObjectIndex).Number
                Case Else
                    Item.ObjectTag = JctObj(ObjectIndex).Number
            End Select
        End If
        For Each Other As ExcelExportItem In ExcelExportItemList
            mvarNextExportItemID = Math.Max(mvarNextExportItemID, Other.ExportItemID + 1)
        Next
        Item.ExportItemID = Math.Max(mvarNextExportItemID, 1)
        mvarNextExportItemID = Item.ExportItemID + 1
        Return Item
    End Function

End Class
