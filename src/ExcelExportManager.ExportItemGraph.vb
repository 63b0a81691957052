Imports Microsoft.Office.Interop

Partial Friend Class ExcelExportManager

#Region " Variables "


#End Region


#Region " GRAPHS "

    ''' <summary>
    ''' Processes the actual export of a graph from the GraphList into an excel worksheet.
    ''' </summary>
    ''' <param name="ExcelWorksheet">Refernce to excel worksheet to place the exported graphs.</param>
    ''' <param name="ExportItem">Object containing information about what will be exported to where.</param>
    Private Sub ProcessExcelExportItemGraph(ByRef ExcelWorksheet As Excel.Worksheet, ByRef ExportItem As ExcelExportItem, ExportItemRow As Integer)

        'Start by getting the starting column and the starting row of where we want to be placing the export.
        Dim StartRow As Integer
        Dim StartCol As Integer
        Dim StartColAlphabet As String
        Dim ChartPrefix As String = ""
        Dim ChartStartRow As Integer = 0
        Dim ChartStartCol As Integer = 0
        Dim XColumnString As String = ""
        Dim XColumn As Integer = 0
        Dim XRow As Integer = 0

        'Split the start cell reference into its pieces.
        CommonStrings.ConvertExcelCellReferenceToRC(ExportItem.StartCell, StartRow, StartCol, StartColAlphabet)

        'Delete all graphics held in hash from the last export processing session.
        Call GlobalDeclarations.FORMMDI.GraphList.GraphProcessStart(True)

        'Get the source graph object from the graphlist
        Dim SourceGraph As Graph.GraphExports
        'Activate the tree node of the desired graph and load the parameters to create the graph
        Dim SourceNode As TreeNode = CommonControls.FindTreeNodeByText(GlobalDeclarations.FORMMDI.GraphList.lst_Current, ExportItem.GraphListName)

        ' A graph name not in the list logs an error, and nothing is written for this item.
        If SourceNode Is Nothing Then
            Call AddError("The graph " & ExportItem.GraphListName & " could not be found.")
            Exit Sub
        End If

        Try
            GlobalDeclarations.FORMMDI.GraphList.lst_Current.SelectedNode = SourceNode
        Catch ex As Exception
            Call AddError("The graph " & ExportItem.GraphListName & " could not be found.")
            Exit Sub
        End Try
        ' Reads SelectedNode, so it depends on the selection made just above having succeeded.
        GlobalDeclarations.FORMGraphData.DataGraphSet = New Graph_Cls(CType(GlobalDeclarations.FORMMDI.GraphList.lst_Current.SelectedNode.Tag, Graph_Cls))
        Call GlobalDeclarations.FORMGraphData.GraphParamsLoad(GlobalDeclarations.FORMGraphData.DataGraphSet.GetProperties)

        'Create a graph export object from the active graph windows. This will allow me to close the graph window
        'and only keep the graph data.
        Call GlobalDeclarations.FORMGraphData.BuildGraph(SourceNode.Text)
        ' Built from FORMGraph, so it must come before the graph tab is closed below.
        SourceGraph = New Graph.GraphExports(SourceNode.Text, GlobalDeclarations.FORMGraph)
        'Close the graph window and hide the Graph Parameters control
        Call GlobalDeclarations.FormGraphTabber.TabbedView1.Controller.Close(GlobalDeclarations.FORMGraph.docTabMain)
        Call GlobalDeclarations.FormGraphTabber.SetTabStyles()
        GlobalDeclarations.FORMGraphData.Visible = True

        ' Pairs with GraphProcessStart above; the graph window is already closed by this point.
        Call GlobalDeclarations.FORMMDI.GraphList.GraphProcessEnd(True, False)

        'Now increment column count for each export added.
        Dim GraphNumber As Integer = 0 'How many graphs we've placed into the worksheet.

        'Now export this list into the ListObject with a new row for each graph and, once the list has all of the data,
        'Autofit the columns and rows
        SourceGraph.Reverse() 'Need to reverse the list since we create an object, export it and then delete it from the list.
        For Each GraphResult As Graph.GraphExport In SourceGraph

            Dim ExportToExcel As Boolean = True
            Dim ExportX As Boolean = True
            Dim ExportY As Boolean = True
            Dim ExportComments As Boolean = True

            Dim LegendCount As Integer = 0
            ' Counts the header rows written (0 to 3), which becomes the row offset of the first
            ' data value. With all three headers, data starts at StartRow + 3.
            Dim GraphXValues As Integer = 0
            Dim ColumnsOverlap As Boolean = True
            Dim XYParameters As New List(Of String)
            Dim XYUnits As New List(Of String)
            Dim XYLegends As New List(Of String)
            Dim XYData As New List(Of SortedDictionary(Of Integer, PointF))

            ' May switch off any of the defaults above for this export item.
            Call SetProcessBools(ExportItem, ExportToExcel, ExportX, ExportY, ExportComments)

            'Must figure out if the series X data columns overlap or not.
            Dim GraphXValuesDictionary As New SortedList(Of Integer, List(Of Single))
            Dim DoesListContainXValue As Object = False

            'Aug2017
            'Need to create a collection of the used GraphXValues since some programs like LabVIEW require this
            'When adding series to their XY Charts
            Dim UsedXAxisValues As New List(Of Single)

            For Each sGraphSeries As Graph.GraphExportSeries In GraphResult.Series

                If ColumnsOverlap = True Then
                    If DoesListContainXValue AndAlso sGraphSeries.GetSeriesValues.Count <> UsedXAxisValues.Count Then ColumnsOverlap = False
                    For Each Series As KeyValuePair(Of Integer, PointF) In sGraphSeries
                        'Get the X value
                        Dim idx As Integer = Series.Key
                        Dim GraphPoints As PointF = Series.Value

                        ' The first series only fills UsedXAxisValues. Each later series is
                        ' checked against it, and ColumnsOverlap turns False when its point count
                        ' differs or at the first X value not found there. Once False, no further
                        ' series are scanned.
                        If DoesListContainXValue Then
                            If Not UsedXAxisValues.Contains(GraphPoints.X) Then
                                ColumnsOverlap = False
                                Exit For
                            End If
                        Else
                            UsedXAxisValues.Add(GraphPoints.X)
                        End If

                    Next
                    ' Set after the first series, so every later series is compared rather than
                    ' added.
                    DoesListContainXValue = True
                End If

                If ExportToExcel = True Then XYLegends.Add(sGraphSeries.Legend)

                ' Values are kept for every series, even when legends are not being exported.
                XYData.Add(sGraphSeries.GetSeriesValues)

            Next

            UsedXAxisValues.Clear()
            UsedXAxisValues = Nothing

            'If the build of the parameter, unit and legend lists will export the graph data,
            'Now need to do some math.
            'If X then Y parameters are exported, X then Y units are exported if they are desired.
            If ExportX = True Or ExportComments = True Then

                'Test if all x columns contain the same value around the breakpoint column
                'This condition is only met when evaluating graphs that are TimeSeries charts where all
                'X data is the same
                'I don't want to export the X column multiple times.
                XYParameters.Add(GraphResult.ParameterX)
                XYParameters.Add(GraphResult.ParameterY)
                'Only add the X data twice if the X columns do not overlap
                If ColumnsOverlap = False Then
                    ' Starts at 1 because series 0 is already covered by ParameterX/ParameterY
                    ' above. The list order matches the column order, so the comment lookups by
                    ' LegendIndex pick the right name.
                    For A = 1 To GraphResult.Series.Count - 1
                        XYParameters.Add(GraphResult.ParameterX)
                        XYParameters.Add(GraphResult.Series(A).ParameterY)
                    Next
                Else
                    For A = 1 To GraphResult.Series.Count - 1
                        XYParameters.Add(GraphResult.Series(A).ParameterY)
                    Next
                End If

            End If

            ' Units are also built when only comments are wanted, because ProcessComments indexes
            ' XYUnits and XYParameters by LegendIndex.
            If ExportY = True Or ExportComments = True Then

                'Test if all x columns contain the same value around the breakpoint column
                'This condition is only met when evaluating graphs that are TimeSeries charts where all
                'X data is the same
                'I don't want to export the X column multiple times.
                XYUnits.Add(GraphResult.UnitsX)
                XYUnits.Add(GraphResult.UnitsY)
                'Only add the X data twice if the X columns do not overlap
                If ColumnsOverlap = False Then
                    For A = 1 To GraphResult.Series.Count - 1
                        XYUnits.Add(GraphResult.UnitsX)
                        XYUnits.Add(GraphResult.Series(A).UnitsY)
                    Next
                Else
                    For A = 1 To GraphResult.Series.Count - 1
                        XYUnits.Add(GraphResult.Series(A).UnitsY)
                    Next
                End If
            End If

            'Build legends and parameters and units into the worksheet before exporting the XY data.
            If ExportToExcel = True Then
                ' Starts at 1 so each legend sits over a Y column, not the X column. Shared X puts
                ' legends at +1,+2,+3; separate X puts them at +1,+3,+5.
                Dim LegendColumn As Integer = 1
                For Each Legend As String In XYLegends

                    'Check if the cell already contains data.
                    Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartRow, StartCol + LegendColumn + GraphNumber)
                    ' CheckForCellData runs before every write so existing content is flagged
                    ' before it is replaced.
                    ExcelWorksheet.Cells(StartRow, StartCol + LegendColumn + GraphNumber).Value2 = Legend

                    'If the columns of the x data overlapped, the amount of export cells is now double.
                    If ColumnsOverlap = False Then
                        LegendColumn += 2 'needs to go over 2 column to put in the next legend
                    Else
                        LegendColumn += 1
                    End If

                Next
                'Increment the amount of rows inserted in the worksheet by one for the legends
                GraphXValues += 1
            End If
            If ExportX = True Then
                Dim ParamColumn As Integer = 0
                For Each sPar As String In XYParameters

                    'Check if the cell already contains data.
                    Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Header, ExportItemRow, StartRow + GraphXValues, StartCol + ParamColumn + GraphNumber)
                    ' Parameters start at StartCol itself, one column left of the first legend.
                    ExcelWorksheet.Cells(StartRow + GraphXValues, StartCol + ParamColumn + GraphNumber).Value2 = sPar 'X parameter always sit at Start Column
                    ParamColumn += 1
                Next

                'Increment the amount of rows inserted in the worksheet by one for the Parameters
                GraphXValues += 1
            End If
            If ExportY = True Then


                Dim XUnitColumn As Integer = 0
                For Each sUnit As String In XYUnits

                    'Check if the cell already contains data.
                    Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Units, ExportItemRow, StartRow + GraphXValues, StartCol + XUnitColumn + GraphNumber)
                    ExcelWorksheet.Cells(StartRow + GraphXValues, StartCol + XUnitColumn + GraphNumber).Value2 = sUnit 'X parameter always sit at Start Column
                    XUnitColumn += 1
                Next

                'Increment the amount of rows inserted in the worksheet by one for the Parameters
                GraphXValues += 1
            End If


            Dim ColumnsHaveStarted As Boolean = False
            Dim LegendIndex As Integer = 0

            'Export the values of each series to the worksheet.
            For Each GraphSeriesWork As SortedDictionary(Of Integer, PointF) In XYData

                ' Despite its name, this is a row offset. It starts below the legend, parameter
                ' and unit rows written above.
                Dim CurrentColumn As Integer = GraphXValues

                For Each XYValue As KeyValuePair(Of Integer, PointF) In GraphSeriesWork

                    Dim index As Integer = XYValue.Key
                    Dim GraphPoints As PointF = XYValue.Value

                    ' With a shared X column, the X values are written only for the first series.
                    ' Later series add just their Y column.
                    If ColumnsOverlap = False Or ColumnsHaveStarted = False Then
                        'Check if the cell already contains data.
                        Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, StartRow + CurrentColumn, StartCol + LegendCount + GraphNumber)
                        ExcelWorksheet.Cells(StartRow + CurrentColumn, StartCol + LegendCount + GraphNumber).Value2 = GraphPoints.X
                        'If ExportParms equals true then Process All Comments
                        If ExportComments = True Then Call ProcessComments(ExcelWorksheet, ExportItemRow, StartRow + CurrentColumn, StartCol + LegendCount + GraphNumber, XYParameters(LegendIndex), XYUnits(LegendIndex))
                    End If

                    ' The Y value always sits one column right of its own X column, or right of
                    ' the shared one plus the series offset.
                    Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, StartRow + CurrentColumn, StartCol + 1 + LegendCount + GraphNumber)
                    ExcelWorksheet.Cells(StartRow + CurrentColumn, StartCol + 1 + LegendCount + GraphNumber).Value2 = GraphPoints.Y
                    'If ExportParms equals true then Process All Comments
                    If ExportComments = True Then Call ProcessComments(ExcelWorksheet, ExportItemRow, StartRow + CurrentColumn, StartCol + 1 + LegendCount + GraphNumber, XYParameters(LegendIndex + 1), XYUnits(LegendIndex + 1))
                    CurrentColumn += 1

                Next

                'If all of the X data is the same then only export the relevant Y Data
                If ColumnsOverlap = True Then
                    ' Shared X moves one column per series; separate X moves one X/Y pair.
                    ' LegendIndex moves the same way so it stays aligned with the parameter and
                    ' unit lists.
                    LegendCount += 1
                    LegendIndex += 1
                Else
                    LegendCount += 2
                    LegendIndex += 2
                End If
                ColumnsHaveStarted = True
            Next

            'Move the column offset past the columns used by this graph.
            If ColumnsOverlap = True Then
                ' Columns used by this graph plus one blank separator column. Shared X: 3 series
                ' take X,Y1,Y2,Y3 = 4 columns, +1 gap = 5 (3+1+1). Separate X: 3 series take 6
                ' columns, +1 gap = 7.
                GraphNumber += XYData.Count + 1 + 1
            Else
                GraphNumber += (XYData.Count * 2) + 1
            End If

        Next

    End Sub

#End Region


End Class
