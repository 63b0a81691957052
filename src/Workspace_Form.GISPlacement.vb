' Places shapefile layers onto the workspace diagram, turning line features into pipes and point
' features into junctions. GISPlaceComponents runs one shared progress form over the layers in
' dictionary order. It sends each pipe layer to GISPlacePipes and every other layer to
' GISPlaceJunctions, then shows any moved-junction or conversion-error notices in modal dialogs.
' Pipe layers set the form-level WorkspaceScalingFactor, XOffset and YOffset that later junction
' layers reuse, while PipeObj and JctObj grow by one entry per placed object. A cancel seen at a
' layer or shape boundary closes the form, calls Import_Cancel and returns before any wrap-up or
' dialog.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Office.Utils
Imports DevExpress.XtraCharts
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports Northwoods.Go
Imports System.IO
Imports System.Windows.Forms
Imports System.Linq

Partial Friend Class Workspace_Form
    Inherits Form

    ''' <summary>
    ''' Only layers typed objtypePipe are placed as pipes; any other ShapeFileObjectType falls to
    ''' GISPlaceJunctions, so a layer's type decides its placement routine.
    ''' </summary>
    Friend Sub GISPlaceComponents(EGISWrapperDictionary As Dictionary(Of Integer, EGISWrapper))
        Dim NumberOfShapefiles As Integer = EGISWrapperDictionary.Count
        Dim currentShapefileNumber As Integer = 0
        Dim ImportingGISFilesForm As New General_ProgressBar_Form()
        ImportingGISFilesForm.StartPosition = FormStartPosition.CenterScreen

        Dim NumberOfObjects As Integer = 0

        ' Both notice holders are cleared at the start, so the dialogs below show only what this
        ' import leaves behind.
        JunctionMovedNotificationString = Nothing

        DataConversionErrorString = Nothing

        ' The maximum of 100 is provisional: each placement routine replaces it with that layer's
        ' total point count.
        ImportingGISFilesForm.SetUpProgressBarForm("Importing GIS Files", "Importing " & currentShapefileNumber & " out of " & NumberOfShapefiles & " GIS files...", 100, True)

        ImportingGISFilesForm.Show()
        ' DoEvents lets the progress form paint before the long, UI-thread placement loop begins.
        Application.DoEvents()

        For Each kvp As KeyValuePair(Of Integer, EGISWrapper) In EGISWrapperDictionary

            Dim filenum As Integer = kvp.Key
            Dim layer As EGISWrapper = kvp.Value

            ' Cancel is checked once per layer here and again per shape inside the placement
            ' routines.
            If ImportingGISFilesForm.Cancelled Then
                ImportingGISFilesForm.Close()
                Import_Cancel()
                Return
            End If

            NumberOfObjects = layer.GetShapes.Count

            currentShapefileNumber += 1
            ' The bar restarts from zero for each layer, and the label counts layers, for example
            ' "Importing 2 out of 3 GIS files...".
            ImportingGISFilesForm.ResetProgressBar()
            ImportingGISFilesForm.UpdateInfoLabelText("Importing " & currentShapefileNumber & " out of " & NumberOfShapefiles & " GIS files...")

            Select Case layer.ShapeFileObjectType

                Case ComponentData.objtypesEnum.objtypePipe
                    GISPlacePipes(layer, ImportingGISFilesForm)

                Case Else
                    GISPlaceJunctions(layer, ImportingGISFilesForm)

            End Select

        Next

        ' The progress form is closed before the modal notice dialogs open so it doesn't stay over
        ' them.
        ImportingGISFilesForm.Close()

        If JunctionMovedNotificationString IsNot Nothing Then
            Dim jmnfrm As New General_Info_Form
            With jmnfrm
                .HideHelp()
                .Text = "Junctions Moved Due to Proximity on the Workspace"
                .LBL_Header.Text = "File Name with Juntion Name Moved Due to Proximity to Other Junctions on the Workspace:"
                ' The notices are passed together with their last index, Length - 1, as the upper
                ' bound to display.
                .ShowDataWithArray(0, 0, JunctionMovedNotificationString, JunctionMovedNotificationString.Length - 1, True, True)
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog(Me)
            End With
        End If

        If DataConversionErrorString IsNot Nothing Then
            Dim dcefrm As New General_Info_Form
            With dcefrm
                .HideHelp()
                .Text = "Data Conversion Error(s)"
                .LBL_Header.Text = "Data Conversion Error(s):"
                .ShowDataWithArray(0, 0, DataConversionErrorString, DataConversionErrorString.Length - 1, True, True)
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog(Me)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Repeatedly adds a one-point pipe stroke at a very large fixed coordinate and prints a count
    ''' every 100 passes, to find where adding a point throws.
    ''' </summary>
    Private Sub TestWorkspaceOverflow()

        Dim CurrentXCoord As Single = 10
        Dim CurrentYCoord As Single = 0

        CurrentXCoord = 2.146483E+09F
        CurrentYCoord = 2.146483E+09F

        ' The inner loop never changes CurrentYCoord itself, so it ends only when the catch sets
        ' it to Single.MaxValue.
        While CurrentXCoord <> Single.MaxValue
            CurrentXCoord += 1

            CurrentYCoord = 2.1464835E+09F

            Dim count As Integer = 0

            While CurrentYCoord <> Single.MaxValue

                count += 1

                Dim Point As New PointF(CurrentXCoord, CurrentYCoord)

                ' Place Pipes
                MaxPipeIndex = 1
                PipeIndex = MaxPipeIndex
                ' ReDim without Preserve makes a fresh two-slot array each pass, so PipeObj holds
                ' only the newest pipe, though every stroke stays in the diagram document.
                ReDim PipeObj(MaxPipeIndex)
                PipeObj(PipeIndex) = New Pipe_Cls
                PipeObj(PipeIndex).PipeIndex = MaxPipeIndex
                PipeObj(PipeIndex).ScenarioName = ScenarioMgr.CurrentPathName
                PipeObj(PipeIndex).Number = NewTag
                PipeObj(PipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)

                DiagramWS.AllowSelect = False

                GoCurrentPipe = PipeObj(MaxPipeIndex).GoPipe
                DiagramWS.Document.Add(GoCurrentPipe)
                ' Reorders the new link within the links layer, in the same way GISPlacePipes
                ' does.
                DiagramWS.Document.LinksLayer.MoveBefore(Nothing, GoCurrentPipe)
                Try
                    CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(Point)
                    GoCurrentPipe = Nothing
                    If count Mod 100 = 0 Then
                        Console.WriteLine(CurrentYCoord.ToString("##########") & " " & count)
                    End If
                Catch ex As Exception
                    ' Stop breaks into an attached debugger at the first failing point, then the
                    ' inner loop is ended.
                    Stop
                    CurrentYCoord = Single.MaxValue
                End Try

            End While

        End While
    End Sub

    ''' <summary>
    ''' Each part of each shape becomes its own pipe, whose stroke follows the part's points in file
    ''' order. Attribute fields chosen on the wrapper fill the pipe's label, diameter, friction and
    ''' length. A text record of the part's coordinates goes into the pipe's notes.
    ''' </summary>
    Friend Sub GISPlacePipes(EGISWrapperPipes As EGISWrapper, ByRef FormProgressBar As General_ProgressBar_Form)

        Dim ShapeFileScaleFactor As Double = EGISWrapperPipes.ScalingFactor
        Dim FeatureIndex As Integer = 0
        ' The progress bar counts points, not pipes, so its maximum is the layer's total point
        ' count.
        Dim NumberOfPoints As Double = EGISWrapperPipes.GetTotalNumberOfPoints
        Dim pointcounted As Integer = 0

        FormProgressBar.ChangeProgressBarMaxValue(NumberOfPoints)

        ' The scale and offsets are kept in form fields so junction layers placed afterwards line
        ' up with these pipes. Example: factor 2, wrapper offsets (100, 300) give XOffset =
        ' 100*2-500 = -300 and YOffset = 300*2+500 = 1100.
        WorkspaceScalingFactor = EGISWrapperPipes.WorkspaceScalingFactor
        XOffset = EGISWrapperPipes.XOffset * WorkspaceScalingFactor - 500
        YOffset = EGISWrapperPipes.YOffset * WorkspaceScalingFactor + 500

        ' One builder is reused for every part and cleared after its text is copied into that
        ' pipe's notes.
        Dim sb As New StringBuilder

        For Each shape As ShapeData In EGISWrapperPipes.GetShapes

            If FormProgressBar.Cancelled Then
                FormProgressBar.Close()
                Import_Cancel()
                Return
            End If

            For Each part As KeyValuePair(Of Integer, List(Of PointData)) In shape.GetParts

                Dim partNum As Integer = part.Key
                Dim points As List(Of PointData) = part.Value

                ' Each part gets the next available pipe number before its object is created.
                NewTag = FindAvailPipeNum(-1)

                MaxPipeIndex += 1
                PipeIndex = MaxPipeIndex
                ' Preserve keeps earlier pipes while the array grows by one, and PipeIndex always
                ' equals MaxPipeIndex for the new pipe.
                ReDim Preserve PipeObj(MaxPipeIndex)
                PipeObj(PipeIndex) = New Pipe_Cls
                PipeObj(PipeIndex).PipeIndex = MaxPipeIndex
                PipeObj(PipeIndex).ScenarioName = ScenarioMgr.CurrentPathName
                PipeObj(PipeIndex).Number = NewTag
                ' This back-reference from the diagram pipe to its pipe object is what tempPipe
                ' reads further down.
                PipeObj(PipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)

                DiagramWS.AllowSelect = False

                GoCurrentPipe = PipeObj(MaxPipeIndex).GoPipe
                DiagramWS.Document.Add(GoCurrentPipe)
                DiagramWS.Document.LinksLayer.MoveBefore(Nothing, GoCurrentPipe)
                ' A header line per part marks which shape and part the following point lines
                ' belong to.
                sb.AppendLine("Shape: " & shape.GetShapeIndex & "  Part: " & partNum)

                'Place Points
                For Each point As PointData In points

                    sb.AppendLine("Point " & point.GetpointNumber & ":  (X: " & point.GetX & ", Y: " & point.GetY & ")")

                    ' Continuing the example, map point (150, 400) lands at X = 150*2-(-300) = 600
                    ' and Y = 1100-400*2 = 300. Y is subtracted because workspace Y grows
                    ' downward, so larger map Y is drawn higher.
                    Dim WSPointF As New PointF((point.GetX * WorkspaceScalingFactor) - XOffset, YOffset - (point.GetY * WorkspaceScalingFactor))

                    CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(WSPointF)
                    pointcounted += 1
                    FormProgressBar.UpdateProgressBar(pointcounted)


                Next

                ' The accumulated point list becomes the pipe's notes via RemoveNotesCRLF before
                ' the builder is cleared for the next part.
                PipeObj(PipeIndex).Notes = CommonStrings.RemoveNotesCRLF(sb.ToString, "", True)

                sb.Clear()

                ' Snapping is switched off and only the new pipe is selected while its properties
                ' are set; the selection is cleared again after its label is updated.
                DiagramWS.GridSnapDrag = GoViewSnapStyle.None
                DiagramWS.Selection.Clear()
                DiagramWS.Selection.Add(GoCurrentPipe)

                Dim tempPipe = GoCurrentPipe.AFTPipe

                ' A field index of -1 means no field was chosen for that attribute. Each converted
                ' value is applied only when the conversion returns something other than Nothing,
                ' so a failed value leaves the pipe's default.
                If EGISWrapperPipes.GetSelectedLabelIndex() <> -1 Then
                    Dim datalabel As Object = Nothing
                    ConvertDataFromShapefile("Label", datalabel, shape.GetFieldData(EGISWrapperPipes.GetSelectedLabelIndex), "String", shape.GetShapeIndex, EGISWrapperPipes.ShapeFileObjectType, Nothing)
                    If datalabel IsNot Nothing Then
                        tempPipe.Name = datalabel
                        tempPipe.ShowNameNum = 3
                    End If
                End If

                ' Material, Size and MaterialType are set to "None" before the raw diameter and
                ' its units are written.
                If EGISWrapperPipes.GetInnerDiameterIndex() <> -1 Then
                    Dim datadiameter As Object = Nothing
                    ConvertDataFromShapefile("Inner Diameter", datadiameter, shape.GetFieldData(EGISWrapperPipes.GetInnerDiameterIndex), "Single", shape.GetShapeIndex, EGISWrapperPipes.ShapeFileObjectType, Nothing)
                    If datadiameter IsNot Nothing Then
                        tempPipe.Material = "None"
                        tempPipe.Size = "None"
                        tempPipe.MaterialType = "None"
                        tempPipe.ID = datadiameter
                        tempPipe.IDUnits = EGISWrapperPipes.GetInnerDiameterUnits()
                    End If
                End If

                If EGISWrapperPipes.GetFrictionDataIndex() <> -1 Then
                    Dim datafriction As Object = Nothing
                    ConvertDataFromShapefile("Friction Data", datafriction, shape.GetFieldData(EGISWrapperPipes.GetFrictionDataIndex), "Single", shape.GetShapeIndex, EGISWrapperPipes.ShapeFileObjectType, Nothing)
                    If datafriction IsNot Nothing Then
                        tempPipe.RoughnessDB = "None"

                        ' Only selections 0, 1, 3, 4, 5, 6, 8 and 9 write a roughness; any other
                        ' value leaves only RoughnessDB changed. Each case clears the units to
                        ' "None" before writing the value. Only case 0 then applies the layer's
                        ' friction units; the other cases leave them "None".
                        Select Case EGISWrapperPipes.GetFrictionMethodSelection()
                            Case 0
                                '     'item to AFT listview is Manning
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 0
                                tempPipe.Roughness = datafriction
                                tempPipe.RoughnessUnits = EGISWrapperPipes.GetFrictionUnits()

                            Case 1
                                '     'Item to AFT listview is HW
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 1
                                tempPipe.Roughness = datafriction

                            Case 3
                                '     'Item to AFT listview is Equivelant Sand Grain 
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 3
                                tempPipe.Roughness = datafriction
                                tempPipe.RoughnessUnits = "None"

                            Case 4
                                '     'Item to AFT listview is Colebrook-White ks 
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 4
                                tempPipe.Roughness = datafriction

                            Case 5
                                '     'Item to AFT listview is Colebrook-White k/D 
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 5
                                tempPipe.Roughness = datafriction

                            Case 6
                                '     'Item to AFT listview is Colebrook-White EPS 
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 6
                                tempPipe.Roughness = datafriction

                            Case 8
                                '     'Item to AFT listview is Ks's 
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 8
                                tempPipe.Roughness = datafriction

                            Case 9
                                '     'Item to AFT listview is InstantRHawen/Williams Ks 
                                tempPipe.RoughnessUnits = "None"
                                tempPipe.RoughnessType = 9
                                tempPipe.Roughness = datafriction

                        End Select

                    End If

                End If

                ' Units use the string "-1", not the number, to mean none were chosen.
                If EGISWrapperPipes.GetLengthUnits() <> "-1" Then
                    tempPipe.LengthUnits = EGISWrapperPipes.GetLengthUnits()
                End If

                If EGISWrapperPipes.GetElevationUnits() <> "-1" Then
                    tempPipe.ElevationUnits = EGISWrapperPipes.GetElevationUnits()
                End If

                ' With a length field chosen, a failed conversion adds no segment at all. Without
                ' one, the pipe's scaled length is looked up by FeatureIndex. That index counts
                ' placed pipes (parts), not shapes, so multi-part shapes shift it by one per part.
                If EGISWrapperPipes.GetLengthDataIndex() <> -1 Then
                    Dim datalength As Object = Nothing
                    ConvertDataFromShapefile("Length", datalength, shape.GetFieldData(EGISWrapperPipes.GetLengthDataIndex), "Single", shape.GetShapeIndex, EGISWrapperPipes.ShapeFileObjectType, Nothing)
                    If datalength IsNot Nothing Then
                        tempPipe.AddLengthSegment(datalength, 0)
                    End If
                Else
                    tempPipe.AddLengthSegment(EGISWrapperPipes.GetScaledPipeLengths(FeatureIndex), 0)
                End If

                ' The label is refreshed after all attributes are set so it reflects the imported
                ' name and values.
                tempPipe.UpdateLabel(True)

                tempPipe = Nothing


                UpdateObjectLabel(GoCurrentPipe)
                DiagramWS.Selection.Clear()
                FeatureIndex += 1

            Next

        Next

        ' Model-wide updates and the zoom to fit run once per layer, after all of its pipes exist;
        ' a cancel returns before reaching them.
        ModelChangeEffect(-1, True, False)
        PipeChangeEffect(0, True)
        UpdateSelectionCount(True, True)
        FORMMenus.DoZoom("Fit", DiagramWS)

    End Sub

    ''' <summary>
    ''' Every point of every part becomes one junction of the layer's JunctionObjectType, placed
    ''' through JunctionDragEnd as if dropped at the transformed location. The new junction is read
    ''' back as JctObj(MaxJctIndex), so this relies on JunctionDragEnd appending it at the end of
    ''' that array.
    ''' </summary>
    Friend Sub GISPlaceJunctions(EGISWrapperJunctions As EGISWrapper, ByRef FormProgressBar As General_ProgressBar_Form)

        Dim ShapeFileScaleFactor As Double = EGISWrapperJunctions.ScalingFactor
        Dim EGISJunctionType As JunctionTypeEnum = EGISWrapperJunctions.JunctionObjectType

        Dim FeatureIndex As Integer = 0
        ' As with pipes, progress advances once per point.
        Dim NumberOfPoints As Double = EGISWrapperJunctions.GetTotalNumberOfPoints
        Dim pointcounted As Integer = 0
        FormProgressBar.ChangeProgressBarMaxValue(NumberOfPoints)

        ' Junctions take the scale and offsets of the last pipe layer placed, so they line up with
        ' its pipes; before any pipe layer, this layer's own, worked out as GISPlacePipes does.
        If WorkspaceScalingFactor = 0 Then
            WorkspaceScalingFactor = EGISWrapperJunctions.WorkspaceScalingFactor
            XOffset = EGISWrapperJunctions.XOffset * WorkspaceScalingFactor - 500
            YOffset = EGISWrapperJunctions.YOffset * WorkspaceScalingFactor + 500
        End If

        For Each shape As ShapeData In EGISWrapperJunctions.GetShapes

            If FormProgressBar.Cancelled Then
                FormProgressBar.Close()
                Import_Cancel()
                Return
            End If

            ' Grid snapping is turned off before placement so junctions keep their computed
            ' positions rather than snapping to the grid.
            DiagramWS.GridSnapDrag = GoViewSnapStyle.None

            For Each part As KeyValuePair(Of Integer, List(Of PointData)) In shape.GetParts

                Dim partNum As Integer = part.Key
                Dim points As List(Of PointData) = part.Value


                'Place junctions
                For Each point As PointData In points

                    ' Cleared before each placement so a value left from the previous point
                    ' doesn't carry over.
                    JunctionWasMoved = False

                    Dim WSPointF As New PointF((point.GetX * WorkspaceScalingFactor) - XOffset, YOffset - (point.GetY * WorkspaceScalingFactor))

                    ' The placement and every attribute write sit inside one diagram transaction,
                    ' recorded as "Insert Junction", and it is finished for each point.
                    DiagramWS.StartTransaction()

                    Dim WorldLocationPointF As PointF = New PointF(WSPointF.X, WSPointF.Y)
                    JunctionDragEnd(EGISJunctionType, WorldLocationPointF.X, WorldLocationPointF.Y, CtrlKeyDownEnum.None, True, EGISWrapperJunctions.FilePath, Me.Name)

                    Dim aftjunc As JunctionCommon = JctObj(MaxJctIndex)

                    ' Attribute values come from the shape, not the point, so all points of a
                    ' multi-point shape get the same label and elevation.
                    If EGISWrapperJunctions.GetSelectedLabelIndex() <> -1 Then
                        Dim datalabel As Object = Nothing
                        ConvertDataFromShapefile("Label", datalabel, shape.GetFieldData(EGISWrapperJunctions.GetSelectedLabelIndex), "String", shape.GetShapeIndex, EGISWrapperJunctions.ShapeFileObjectType, EGISWrapperJunctions.JunctionObjectType)
                        If datalabel IsNot Nothing Then
                            aftjunc.Name = datalabel
                            aftjunc.ShowNameNum = 3
                        End If
                    End If

                    If EGISWrapperJunctions.GetElevationDataIndex() <> -1 Then
                        Dim dataelevation As Object = Nothing
                        ConvertDataFromShapefile("Elevation", dataelevation, shape.GetFieldData(EGISWrapperJunctions.GetElevationDataIndex), "Single", shape.GetShapeIndex, EGISWrapperJunctions.ShapeFileObjectType, EGISWrapperJunctions.JunctionObjectType)
                        If dataelevation IsNot Nothing Then
                            aftjunc.Elevation = dataelevation
                            aftjunc.ElevationUnits = EGISWrapperJunctions.GetElevationUnits()
                        End If
                    End If

                    ' Only pumps and tanks get extra data; branch and valve junctions keep just
                    ' the label and elevation written above.
                    Select Case EGISJunctionType

                        Case JunctionTypeEnum.BRANCH
                        Case JunctionTypeEnum.PUMP

                            ' A pump with an assigned flow is set up with fixed control values in
                            ' its single configuration, and the flow is stored as its design value
                            ' with the layer's flow units.
                            If EGISWrapperJunctions.GetAssignedFlowRateIndex() <> -1 Then
                                Dim dataFlow As Object = Nothing
                                ConvertDataFromShapefile("Assigned Flow", dataFlow, shape.GetFieldData(EGISWrapperJunctions.GetAssignedFlowRateIndex), "Single", shape.GetShapeIndex, EGISWrapperJunctions.ShapeFileObjectType, EGISWrapperJunctions.JunctionObjectType)
                                If dataFlow IsNot Nothing Then
                                    With aftjunc.JPump
                                        .PumpType = 1       '   (constant head pump), so 1 is the (Non-Positive displacement pump)
                                        .ControlType = 0    '   (constant head pump), so 0 is the (Constant Head)
                                        .ControlValue = 0   '   (constant head pump), so 0 is the (0 TDH)
                                        .ControlUnits = "None"
                                        .Speed = -1
                                        .CurrentConfig = 0  '   The config 0 is the one and only configuration created when placing this pump.
                                        .DesignFlowHeadUnits = EGISWrapperJunctions.GetAssignedFlowRateUnits()
                                        .DesignFlowHead = dataFlow
                                    End With
                                End If
                            End If

                        Case JunctionTypeEnum.VALVE

                        ' A tank's liquid elevation is written only when a liquid elevation field
                        ' is chosen. Example: elevation 100 and liquid value 12 give 112, in
                        ' liquid elevation units. If the liquid value fails to convert but
                        ' elevation is 100, the tank gets 100 in elevation units. An elevation of
                        ' 0 leaves it unchanged.
                        Case JunctionTypeEnum.TANK
                            '-    Updating type of Tank
                            Dim liquidElevationData As Object = Nothing
                            Dim elevationData As Object = Nothing

                            If EGISWrapperJunctions.GetElevationDataIndex() <> -1 Then
                                'If data type is nothing, set it == 0 because ground elevation is required to to add NWL/liq elev.
                                ConvertDataFromShapefile("Elevation", elevationData, shape.GetFieldData(EGISWrapperJunctions.GetElevationDataIndex), "Single", shape.GetShapeIndex, EGISWrapperJunctions.ShapeFileObjectType, EGISWrapperJunctions.JunctionObjectType)
                                If elevationData IsNot Nothing Then

                                Else
                                    ' A chosen elevation field that fails to convert counts as 0,
                                    ' so the liquid elevation below is then taken as the liquid
                                    ' value alone.
                                    elevationData = 0
                                End If
                            End If

                            If EGISWrapperJunctions.GetLiquidElevationIndex() <> -1 Then
                                ConvertDataFromShapefile("Liquid Elevation", liquidElevationData, shape.GetFieldData(EGISWrapperJunctions.GetLiquidElevationIndex), "Single", shape.GetShapeIndex, EGISWrapperJunctions.ShapeFileObjectType, EGISWrapperJunctions.JunctionObjectType)
                                If liquidElevationData IsNot Nothing Then
                                    aftjunc.JTank.LiquidElevationUnits = "None"
                                    aftjunc.JTank.LiquidElevation = liquidElevationData + elevationData
                                    aftjunc.JTank.LiquidElevationUnits = EGISWrapperJunctions.GetLiquidElevationUnits()
                                Else
                                    If elevationData <> 0 Then
                                        aftjunc.JTank.LiquidElevationUnits = "None"
                                        aftjunc.JTank.LiquidElevation = elevationData
                                        aftjunc.JTank.LiquidElevationUnits = EGISWrapperJunctions.GetElevationUnits()
                                    End If
                                End If
                            End If

                    End Select

                    aftjunc = Nothing
                    ' The junction reference is dropped before the transaction is closed, and the
                    ' progress bar then advances.
                    DiagramWS.FinishTransaction("Insert Junction")
                    pointcounted += 1
                    FormProgressBar.UpdateProgressBar(pointcounted)


                Next


            Next

        Next
        ' After the whole layer is placed, junction-wide and model status updates run once,
        ' followed by the selection count and a zoom to fit.
        ModelChangeEffect(-1, True, False)
        JctChangeEffect(0, True)
        SetModelStatus(False, False, True)

        UpdateSelectionCount(True, True)
        FORMMenus.DoZoom("Fit", DiagramWS)

    End Sub


End Class
