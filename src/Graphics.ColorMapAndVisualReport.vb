' Drawing helpers for the visual report and output display. DisplayVisualReport rebuilds the
' visual report diagram: it copies each workspace pipe, junction, annotation and hex link into
' FORMVisual's diagram and colors each copied pipe through GetColorMapColor. GetColorMapColor
' reads the current image's thresholds, operators and OLE colors from VisualOutput. The other
' routines make evenly spaced hue palettes, fade bitmaps, resolve unit strings for pipe and
' junction output parameters, copy a graph to the clipboard and toggle the workspace time slider.
' Option Compare Text makes the "ffffffff" pixel-name test case-insensitive. Option Strict Off
' lets the Double-to-Single narrowing in GetColorMapColor compile.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Imports Northwoods.Go
Imports System.Drawing.Drawing2D
Imports System.Text

Partial Module Graphics

    ''' <summary>
    ''' Picks the color for one pipe under the current visual report image. It fetches the pipe's
    ''' value from one of three sources, chosen by image number (0 pipe, 1 nodal, 2 transient
    ''' max/min). It may take the absolute value, then walks the image's color map entries in order.
    ''' The first entry whose comparison holds supplies the color. Any early exit or a value with no
    ''' match gives the workspace pipe color.
    ''' </summary>
    Public Function GetColorMapColor(ByRef PipeIndex As Integer, Optional ByRef TimeStep As Integer = -1) As System.Drawing.Color
        Dim MaxMinValue As Single
        Dim m As Integer
        Dim CurrImage As Integer
        Dim UnitString As String
        ' Sized to MaxPipeIndex so PipeIndex can index it directly; only the element at PipeIndex
        ' is read afterwards.
        Dim ArrayValues(MaxPipeIndex) As Double
        Dim SpeciesNum As Integer

        CurrImage = VisualOutput.CurrentVRImage

        ' An image number of -1 means no image is selected, so the plain workspace color is used.
        If CurrImage = -1 Then
            GetColorMapColor = ComponentData.WorkspacePref.PipeColor
            Exit Function
        End If

        ' A zero or negative entry count means this image has no color map to apply.
        If VisualOutput.VRColorMaps(CurrImage) <= 0 Then
            GetColorMapColor = ComponentData.WorkspacePref.PipeColor
            Exit Function
        End If

        UnitString = VisualOutput.VRColorMapUnits(CurrImage)

        'If it's a Pipe Parameter then get it now!
        If CurrImage = 0 Then
            ' Images 0 and 1 use the same getter; they differ in the fifth argument and in whether
            ' only the output file is consulted.
            SolveMod.GetPipeOutputVars(ArrayValues, VisualOutput.VRColorMapParam(CurrImage), UnitString, PipeIndex, True, True, TimeStep, False)

            'If its a Nodal Parameter
        ElseIf CurrImage = 1 Then
            SolveMod.GetPipeOutputVars(ArrayValues, VisualOutput.VRColorMapParam(CurrImage), UnitString, PipeIndex, False, True, TimeStep, SolveMod.UseOutputFileOnly)

            'If it's a transient File Output value then get it now!
        ElseIf CurrImage = 2 Then
            Dim VRParam As Integer = VisualOutput.VRColorMapParam(CurrImage)
            ' The sign of the stored parameter picks max or min, and its magnitude is the enum
            ' value; for example, -3 gives parameter 3 with the min flag.
            Dim MaxMinParam As GlobalDeclarations.transFilePipeEnum = CType(Math.Abs(VRParam), GlobalDeclarations.transFilePipeEnum)

            If VRParam > 0 Then
                ArrayValues(PipeIndex) = TransOutFile.GetMaxMinWHValueOverall(MaxMinParam, PipeObj(PipeIndex).Number, SpeciesNum, GlobalDeclarations.MaxMinEnum.MaxFlag, UnitString, False)
            Else
                ArrayValues(PipeIndex) = TransOutFile.GetMaxMinWHValueOverall(MaxMinParam, PipeObj(PipeIndex).Number, SpeciesNum, GlobalDeclarations.MaxMinEnum.MinFlag, UnitString, False)
            End If
        End If

        ' A flag of -1 (VB True) compares magnitudes, so a value of -5.2 is tested against the
        ' thresholds as 5.2.
        If VisualOutput.VRColorMapAbs(CurrImage) = -1 Then
            MaxMinValue = CSng(Math.Abs(ArrayValues(PipeIndex)))
        Else
            ' The Double is narrowed to Single here, so the equality operator below compares the
            ' rounded Single value.
            MaxMinValue = ArrayValues(PipeIndex)
        End If

        ' Values not above the special output flag skip the map entirely and fall through to the
        ' default color.
        If MaxMinValue > CDbl(Common_Mod.GetSpecialOutputFlags(0, True)) Then
            ' Entries are tested from 1 upward and the first match wins, so ordering matters. With
            ' two "<" entries of 10 and 20, a value of 15 fails 10 and takes the color of 20.
            ' Operator codes: 0 <, 1 <=, 2 =, 3 >=, 4 >; any other code is skipped.
            For m = 1 To VisualOutput.VRColorMaps(CurrImage)
                If VisualOutput.VRColorMapOper(CurrImage, m) = 0 Then
                    If MaxMinValue < VisualOutput.VRColorMapValue(CurrImage, m) Then
                        ' Map colors are stored as OLE color integers and converted on each
                        ' lookup.
                        GetColorMapColor = System.Drawing.ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrImage, m))
                        Exit Function
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrImage, m) = 1 Then
                    If MaxMinValue <= VisualOutput.VRColorMapValue(CurrImage, m) Then
                        GetColorMapColor = System.Drawing.ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrImage, m))
                        Exit Function
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrImage, m) = 2 Then
                    If MaxMinValue = VisualOutput.VRColorMapValue(CurrImage, m) Then
                        GetColorMapColor = System.Drawing.ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrImage, m))
                        Exit Function
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrImage, m) = 3 Then
                    If MaxMinValue >= VisualOutput.VRColorMapValue(CurrImage, m) Then
                        GetColorMapColor = System.Drawing.ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrImage, m))
                        Exit Function
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrImage, m) = 4 Then
                    If MaxMinValue > VisualOutput.VRColorMapValue(CurrImage, m) Then
                        GetColorMapColor = System.Drawing.ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrImage, m))
                        Exit Function
                    End If
                End If
            Next m
        End If

        ' Reached when no entry matched or the value did not pass the special-flag test.
        GetColorMapColor = ComponentData.WorkspacePref.PipeColor
    End Function

    ''' <summary>
    ''' Builds nColors hues spread evenly from 0 to 160 at full saturation. A count below 1 returns
    ''' a one-item list holding Color.Empty, not an empty list. Counts above 161 are capped.
    ''' </summary>
    Friend Function GetNumberOfUniqueColors(ByVal nColors As Integer, ByVal Optional LuminosityBasis As Double = 120) As List(Of Color)
        Dim Colors As New List(Of Color)
        Dim CurrColor As AFTHSLColor
        Dim i As Integer
        Dim HueBase As Single

        If nColors < 1 Then
            Colors.Add(Color.Empty)
            Return Colors
        End If

        '161 different hues can be represented.
        If nColors > 161 Then nColors = 161

        ' The step between hues: nColors = 5 gives 40, so hues 0, 40, 80, 120, 160. With nColors =
        ' 1 the division gives infinity, but the first color ignores the offset, so the single hue
        ' is 0.
        HueBase = CSng(160 / (nColors - 1))

        For i = 0 To nColors - 1
            ' CurrColor starts as Nothing, so the first call creates hue 0; each later call shifts
            ' that same object by HueBase.
            CurrColor = GetNextColorFromHueOffSet(CurrColor, HueBase, LuminosityBasis)

            ' Color is a structure, so each Add stores the value converted at that moment; later
            ' shifts of CurrColor do not alter earlier entries.
            Colors.Add(CurrColor)
        Next

        Return Colors
    End Function

    ''' <summary>
    ''' Nothing yields a new color at hue 0, saturation 240 and the given luminosity. Otherwise the
    ''' passed object itself is shifted and returned, so the caller's instance changes too.
    ''' </summary>
    Friend Function GetNextColorFromHueOffSet(ByVal BaseColor As AFTHSLColor, ByVal HueOffset As Single, Optional LuminosityBasis As Double = 120) As AFTHSLColor
        If BaseColor Is Nothing Then
            BaseColor = New AFTHSLColor(0, 240, LuminosityBasis)
        Else
            BaseColor.Hue = BaseColor.Hue + HueOffset
        End If

        Return BaseColor
    End Function

    ''' <summary>
    ''' Works in place: clamps alpha to 0–255, then rewrites the alpha of every pixel except opaque
    ''' pure white while keeping its RGB. Returns the same bitmap it was given.
    ''' </summary>
    Friend Function GetTranslucentImageFromBitmap(ByVal img As Bitmap, ByVal alpha As Integer) As Bitmap

        If alpha > 255 Then alpha = 255
        If alpha < 0 Then alpha = 0

        For x = 0 To img.Width - 1
            For y = 0 To img.Height - 1
                ' Opaque white pixels keep full alpha; with Option Compare Text the name test
                ' ignores case.
                If img.GetPixel(x, y).Name = "ffffffff" Then Continue For
                img.SetPixel(x, y, Color.FromArgb(alpha, img.GetPixel(x, y)))
            Next
        Next

        Return img
    End Function

    ''' <summary>
    ''' A parameter that uses units takes the units from the junction display order when it appears
    ''' there (Buf &gt; 0). Otherwise it takes the preferred units of its unit type. Parameters
    ''' without units give "None".
    ''' </summary>
    Public Function GetJctInUnits(ByRef InType As Integer) As String
        If ComponentData.JctOutputParams(InType).UsesUnits Then
            Dim Buf As Integer = GetOutputParameterOrder(ComponentData.objtypesEnum.objtypeJct, InType)

            If Buf > 0 Then
                GetJctInUnits = ComponentData.OutputData.DisplayOrderJct(Buf).OutputDisplayUnits
            Else
                GetJctInUnits = ComponentData.ParameterData.PreferredUnits(ComponentData.JctOutputParams(InType).UnitType)
            End If
        Else
            GetJctInUnits = "None"
        End If
    End Function

    ''' <summary>
    ''' Resolves in two stages. With a real pipe (PipeIndex &gt; 0), codes 102 and 103 use that
    ''' pipe's own length and diameter units, and a few codes use fixed preferred-unit slots. The
    ''' second stage replaces that result when ShowUnits is -1 and the first result has units, or
    ''' when PipeIndex is 0. It then tries the output settings first and a fixed table second.
    ''' </summary>
    Public Function GetPipeInUnits(ByRef PipeIndex As Integer, ByRef InType As Integer) As String

        If ComponentData.PipeOutputParams(InType).UsesUnits Then
            If PipeIndex > 0 Then
                Select Case InType
                    Case 102
                        GetPipeInUnits = PipeObj(PipeIndex).LengthUnits

                    Case 103
                        GetPipeInUnits = PipeObj(PipeIndex).IDUnits

                    Case 104
                        GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(1)

                    Case 130, 131
                        GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(0)

                    Case 156
                        GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(3)

                    Case Else
                        GetPipeInUnits = "None"

                End Select

            End If

            ' With PipeIndex 0 the first stage is skipped and this stage always runs.
            If (VisualOutput.ShowUnits = -1 And UnitsExist(GetPipeInUnits)) Or PipeIndex = 0 Then

                Dim GetFromBestGuess As Boolean = False

                ' The output-settings units are kept only if UnitsExist accepts them; otherwise
                ' the table below decides.
                GetPipeInUnits = GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, InType)

                If UnitsExist(GetPipeInUnits) Then
                    GetFromBestGuess = True
                End If

                If Not GetFromBestGuess Then

                    Select Case InType

                        ' In this fallback, length and diameter come from preferred-unit slots 0
                        ' and 10 rather than from a pipe.
                        Case 102
                            GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(0)

                        Case 103
                            GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(10)

                        Case 104
                            GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(1)

                        Case 107
                            GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(7)

                        Case 105, 106
                            GetPipeInUnits = "None"

                        Case 130, 131
                            GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(0)

                        Case 156
                            GetPipeInUnits = ComponentData.ParameterData.PreferredUnits(3)

                        Case Else
                            GetPipeInUnits = "None"

                    End Select

                End If

            End If

        Else
            GetPipeInUnits = "None"
        End If

    End Function

    ''' <summary>
    ''' Exports the graph as a BMP into memory and places it on the clipboard, except in demo option
    ''' 1.
    ''' </summary>
    Public Sub CopyGraph(ByVal LocalGraph As AFTGraph)

        If DemoType = 1 Then
            Common_Mod.ShowMessage("You cannot copy graphs to clipboard in Demo Option 1.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)

        Else
            ' The stream is disposed only after the image, since an image made with Image.FromStream
            ' needs its stream to stay open while the image is in use.
            Using MyStream As New System.IO.MemoryStream
                LocalGraph.ExportToImage(MyStream, ImageFormat.Bmp)
                ' The export leaves the position at the end, so the stream is rewound before
                ' FromStream reads it.
                MyStream.Position = 0
                Using ClipImage As System.Drawing.Image = System.Drawing.Image.FromStream(MyStream)
                    Clipboard.SetImage(ClipImage)
                End Using
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole visual report from the workspace: clears the VR diagram, copies grid
    ''' settings and workspace objects, then loads labels, images, annotations and parameter text.
    ''' It restores the workspace selection and positions the title and legend. In EXE_Mode errors
    ''' are resumed past.
    ''' </summary>
    Friend Sub DisplayVisualReport(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1, Optional ByVal CallFromRun As Boolean = True)

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim OldValue As Boolean
        Dim ColorLinksOn As Boolean
        Dim i As Integer
        Dim m As Integer

        'Retain the selected Pipes on the Workspace
        Dim RetainedSel() As Northwoods.Go.GoObject

        ' When automated sizing is used, linked-pipe coloring is brought in line with the toolbar
        ' button. ShowLinkPipesInColor runs only when bit 1 of VRShowLinkedPipes and the button
        ' disagree; the empty branches are the cases that already match.
        If IsAutomatedSizingUsedAny() Then
            ColorLinksOn = FORMMenus.tb_Optimization_ColorLinks.Pressed

            If GetBit(1, VisualOutput.VRShowLinkedPipes) = 0 Then
                OldValue = False
            Else
                OldValue = True
            End If

            If OldValue Then
                If ColorLinksOn Then
                Else
                    ShowLinkPipesInColor(-1, False)
                End If
            Else
                If ColorLinksOn Then
                    ShowLinkPipesInColor(0, False)
                Else
                End If
            End If
        End If

        ' The workspace selection is saved and cleared here, then restored by object reference
        ' after the diagram is rebuilt.
        RetainedSel = FORMWorkspace.DiagramWS.Selection.CopyArray
        With FORMWorkspace.DiagramWS
            .Selection.Clear()
            Call FORMWorkspace.UpdateSelectionCount(True, True)
        End With

        Select Case FORMMDI.AnalysisType
            Case analysisTypeEnum.analysisTypeSteady

            Case analysisTypeEnum.analysisTypeTransientXTS

            Case analysisTypeEnum.analysisTypeTransientWH
                ' For WH transients the output file is opened before the copy loop and closed
                ' after parameter text placement.
                TransOutFile.OpenFile(False, -1, False, False)

        End Select

        ' The VR time slider is shown only for XTS analyses on image 2.
        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And VisualOutput.CurrentVRImage = 2 Then
            FORMVisual.PIC_TimeStep.Visible = True
            FORMVisual.SetupSlider(-1)
        Else
            FORMVisual.PIC_TimeStep.Visible = False
        End If

        ' Counts pipes and junctions flagged for the report, only to warn when the total exceeds
        ' MaxVRImages; the cursor is set to default for the message and back to wait after it.
        i = 0
        For m = 1 To MaxPipeIndex

            If PipeObj(m).ShowOnVR Then
                i = i + 1
            End If

        Next

        Dim j As Integer = 0
        For m = 1 To MaxJctIndex

            If JctObj(m).ShowOnVR Then
                j = j + 1
            End If

        Next

        If i + j > VisualOutput.MaxVRImages Then
            Cursor.Current = Cursors.Default
            Dim BMsg As New StringBuilder
            BMsg.Append("Your model has more than ").Append(ToSTR(VisualOutput.MaxVRImages)).Append(" pipes and junctions. Memory limitations do not allow creating draggable text for this many objects.")
            BMsg.Append(" Therefore the first ").Append(ToSTR(VisualOutput.MaxVRImages)).AppendLine(" pipes then junctions will be draggable and the rest will be fixed.")
            Common_Mod.ShowMessage(BMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)
            Cursor.Current = Cursors.WaitCursor
        End If

        ' Old copies and their undo history are removed before new copies are added.
        With FORMVisual.DiagramVR.Document
            .Clear()
            .UndoManager.Clear()
        End With

        FORMVisual.DiagramVR.BackgroundImage = Nothing

        FORMVisual.DiagramVR.AFTGridLineColor = FORMWorkspace.DiagramWS.AFTGridLineColor
        FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
        FORMVisual.DiagramVR.GridCellSize = FORMWorkspace.DiagramWS.GridCellSize
        FORMVisual.DiagramVR.GridCellSizeHeight = FORMWorkspace.DiagramWS.GridCellSizeHeight
        FORMVisual.DiagramVR.GridCellSizeWidth = FORMWorkspace.DiagramWS.GridCellSizeWidth
        FORMVisual.DiagramVR.GridLineColor = FORMWorkspace.DiagramWS.GridLineColor
        FORMVisual.DiagramVR.GridLineDashPattern = FORMWorkspace.DiagramWS.GridLineDashPattern
        FORMVisual.DiagramVR.GridLineDashStyle = FORMWorkspace.DiagramWS.GridLineDashStyle
        FORMVisual.DiagramVR.GridLineWidth = FORMWorkspace.DiagramWS.GridLineWidth
        FORMVisual.DiagramVR.GridMajorLineColor = FORMWorkspace.DiagramWS.GridMajorLineColor
        FORMVisual.DiagramVR.GridMajorLineDashPattern = FORMWorkspace.DiagramWS.GridMajorLineDashPattern
        FORMVisual.DiagramVR.GridMajorLineDashStyle = FORMWorkspace.DiagramWS.GridMajorLineDashStyle
        FORMVisual.DiagramVR.GridMajorLineFrequency = FORMWorkspace.DiagramWS.GridMajorLineFrequency
        FORMVisual.DiagramVR.GridMajorLineWidth = FORMWorkspace.DiagramWS.GridMajorLineWidth

        ' ShowGrid 0 hides the grid. Otherwise the workspace style is used, and Line stands in
        ' when the workspace has no grid, so turning the grid on always shows lines.
        If VisualOutput.ShowGrid = 0 Then
            FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.None
        Else
            If FORMWorkspace.DiagramWS.GridStyle = GoViewGridStyle.None Then
                FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.Line
            Else
                FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
            End If
        End If
        If VisualOutput.ShowGrid = 0 Then
            FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.None
        Else
            If FORMWorkspace.DiagramWS.GridStyle = GoViewGridStyle.None Then
                FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.Line
            Else
                FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
            End If
        End If
        FORMVisual.DiagramVR.AFTPipeDrawStyle = FORMWorkspace.DiagramWS.AFTPipeDrawStyle

        'First Time this function will be called; FORMWorkspace is not visible, hence nothing will happen
        FORMWorkspace.DiagramWS.Invalidate()
        FORMWorkspace.Refresh()

        Dim MyEnumerator As Northwoods.Go.GoLayerCollectionObjectEnumerator
        MyEnumerator = FORMWorkspace.DiagramWS.Document.GetEnumerator
        Dim CopiedPipe As AFTView_Pipe
        Dim CopiedLinkColor As System.Drawing.Color
        Dim WspacePipe As Pipe_Cls
        Dim TempColor As System.Drawing.Color
        Dim CopiedJct As AFTView_Junction
        Dim CopiedAnnotation As AFTView_Annotation
        Dim CopiedLine As AFTDiagramAnnotationLine
        Dim CopiedHex As AFTDiagramHexLink

        ' Each workspace object type is copied separately; types not tested below are not carried
        ' over.
        Do While MyEnumerator.MoveNext
            If TypeOf MyEnumerator.Current Is AFTView_Pipe Then

                ' The copy gets a fresh Pipe_Cls holding only PipeIndex and is made fixed. The
                ' workspace pipe's VRObject is pointed at the copy so later code can reach it from
                ' the model pipe.
                CopiedPipe = CType(DirectCast(MyEnumerator.Current, Northwoods.Go.GoObject).Copy, AFTView_Pipe)
                ' Read from the original pipe before the copy's AFTPipe is replaced.
                CopiedLinkColor = CType(MyEnumerator.Current, AFTView_Pipe).AFTPipe.WkspLinkPipeColor

                CopiedPipe.AFTPipe = New Pipe_Cls
                CopiedPipe.AFTPipe.PipeIndex = CType(MyEnumerator.Current, AFTView_Pipe).AFTPipe.PipeIndex
                CopiedPipe.RealLink.Movable = False
                CopiedPipe.RealLink.Selectable = False

                CType(MyEnumerator.Current, AFTView_Pipe).AFTPipe.VRObject = CopiedPipe

                WspacePipe = CType(MyEnumerator.Current, AFTView_Pipe).AFTPipe

                ' OrElse is needed: it tests CurrentVRImage = -1 before VRColorMaps is indexed
                ' with that value. Without a map, the pipe's own color or the workspace default is
                ' used, and a non-empty linked-pipe color overrides both.
                If GetBit(1, VisualOutput.VRColorMapOptions) = 0 OrElse VisualOutput.CurrentVRImage = -1 OrElse VisualOutput.VRColorMaps(VisualOutput.CurrentVRImage) = 0 Then

                    If WspacePipe.PipeColor.IsEmpty Then
                        CopiedPipe.ColorMapColor = ComponentData.WorkspacePref.PipeColor
                    Else
                        CopiedPipe.ColorMapColor = WspacePipe.PipeColor
                    End If

                    If CopiedLinkColor.IsEmpty Then
                    Else
                        CopiedPipe.ColorMapColor = CopiedLinkColor
                    End If
                Else

                    TempColor = GetColorMapColor(CType(MyEnumerator.Current, AFTView_Pipe).AFTPipe.PipeIndex, TimeStep)
                    CopiedPipe.ColorMapColor = TempColor
                End If

                CopiedPipe.ColorMapLineThickness = GetPipeThickness(WspacePipe)

                ' The closed style and thickness 2 apply only when ShowOnWorkspace is 5, closed
                ' symbols are on (-1) and the model status is 1, 3 or 4; all other cases draw
                ' solid.
                If WspacePipe.ShowOnWorkspace = 5 Then
                    If ComponentData.WorkspacePref.UseClosedSymbols = -1 And (WspacePipe.ModelStatus = 1 Or WspacePipe.ModelStatus = 3 Or WspacePipe.ModelStatus = 4) Then
                        If WspacePipe.ModelStatus = 1 Or WspacePipe.ModelStatus = 3 Or WspacePipe.ModelStatus = 4 Then
                            CopiedPipe.ColorMapLineThickness = 2
                            CopiedPipe.ColorMapDashStyle = ComponentData.WorkspacePref.ClosedPipeStyle
                        Else
                            CopiedPipe.ColorMapDashStyle = DashStyle.Solid
                        End If
                    Else
                        CopiedPipe.ColorMapDashStyle = DashStyle.Solid
                    End If
                Else
                    CopiedPipe.ColorMapDashStyle = DashStyle.Solid
                End If

                FORMVisual.DiagramVR.Document.Add(CopiedPipe)
                ' Bit 5 of ShowOnVR controls whether the copied link is shown; hidden links are
                ' also left out of printing.
                If GetBit(5, WspacePipe.ShowOnVR) = 1 Then
                Else
                    CopiedPipe.RealLink.Visible = False
                    CopiedPipe.RealLink.Printable = False
                End If

            End If

            If TypeOf MyEnumerator.Current Is AFTView_Junction Then

                ' Like pipes, the junction copy gets a new JunctionCommon carrying only its index
                ' and SpecialCondition. Its visibility is set before it is added to the document.
                CopiedJct = CType(DirectCast(MyEnumerator.Current, Northwoods.Go.GoObject).Copy, AFTView_Junction)
                CopiedJct.AFTJunction = New JunctionCommon
                CopiedJct.AFTJunction.JctIndex = CType(MyEnumerator.Current, AFTView_Junction).AFTJunction.JctIndex
                CopiedJct.AFTJunction.SpecialCondition = CType(MyEnumerator.Current, AFTView_Junction).AFTJunction.SpecialCondition
                CopiedJct.Movable = False
                CopiedJct.Selectable = False

                CType(MyEnumerator.Current, AFTView_Junction).AFTJunction.VRObject = CopiedJct

                If GetBit(5, CType(MyEnumerator.Current, AFTView_Junction).AFTJunction.ShowOnVR) = 1 Then
                Else
                    CopiedJct.Visible = False
                    CopiedJct.Printable = False
                End If
                FORMVisual.DiagramVR.Document.Add(CopiedJct)
            End If

            If TypeOf MyEnumerator.Current Is AFTView_Annotation Then

                ' Unlike pipes and junctions, the annotation copy shares the workspace
                ' AFTAnnotation. Its line is copied separately and added as its own document
                ' object, and both stay selectable.
                CopiedAnnotation = CType(DirectCast(MyEnumerator.Current, Northwoods.Go.GoObject).Copy, AFTView_Annotation)
                CopiedAnnotation.AFTAnnotation = CType(MyEnumerator.Current, AFTView_Annotation).AFTAnnotation
                CopiedLine = CType(CopiedAnnotation.Line.Copy, AFTDiagramAnnotationLine)

                CopiedAnnotation.Line = CopiedLine

                CopiedAnnotation.Selectable = True
                CopiedAnnotation.Line.Selectable = True

                CType(MyEnumerator.Current, AFTView_Annotation).AFTAnnotation.VRObject = CopiedAnnotation
                FORMVisual.DiagramVR.Document.Add(CopiedAnnotation)
                FORMVisual.DiagramVR.Document.Add(CopiedLine)
            End If

            If TypeOf MyEnumerator.Current Is AFTDiagramHexLink Then

                ' The hex link copy keeps a reference to its workspace original and is forced
                ' visible.
                CopiedHex = CType(DirectCast(MyEnumerator.Current, Northwoods.Go.GoObject).Copy, AFTDiagramHexLink)
                CopiedHex.Movable = False
                CopiedHex.Selectable = False
                CopiedHex.Visible = True
                CopiedHex.ParentAFTDiagramHexLink = CType(MyEnumerator.Current, AFTDiagramHexLink)
                FORMVisual.DiagramVR.Document.Add(CopiedHex)
            End If

        Loop

        ' Label controls are reloaded, and ReadyToUpdate is set before images, annotations and
        ' parameter text are placed.
        UnLoadVRLabCtrls()
        LoadVRLabCtrls()

        FORMVisual.ReadyToUpdate = True

        LoadVisualReportImages()
        LoadVRAnnotations()
        PlaceVRParameterValueTextOnDiagram(SetupOutput, TimeStep, CallFromRun)
        TransOutFile.CloseFile(False)
        FORMMenus.tb_Edit_Copy.Enabled = True

        FORMVisual.UpdateLabelLocations()
        FORMVisual.ContentExists = True

        ' Marks the model as changed while keeping a stronger erase-output flag if one is already
        ' set.
        If ModelSavedFlag <> ModelSaveFlagEnum.modelNotSavedEraseOutputRequired Then ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        Cursor.Current = Cursors.Default

        ' Selecting all and clearing empties the selection before the saved objects are re-added.
        FORMWorkspace.DiagramWS.AFTSelectAll()
        FORMWorkspace.DiagramWS.Selection.Clear()

        Dim TempObject As Northwoods.Go.GoObject

        For Each TempObject In RetainedSel
            FORMWorkspace.DiagramWS.Selection.Add(TempObject)
        Next

        Call FORMWorkspace.UpdateSelectionCount(True, True)

        ' The title and legend return to their stored positions.
        FORMVisual.LBL_Title.Left = VisualOutput.VRTitleX
        FORMVisual.LBL_Title.Top = VisualOutput.VRTitleY
        FORMVisual.PIC_Legend.Left = VisualOutput.VRLegendX
        FORMVisual.PIC_Legend.Top = VisualOutput.VRLegendY

        ' Animation is enabled only for WH transients with AnimateOn set; every other case
        ' disables it.
        If VisualOutput.AnimateOn And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            FORMVisual.EnablePipeAnimation()
        Else
            FORMVisual.DisablePipeAnimation()
        End If

    End Sub

    ''' <summary>
    ''' Shows the workspace time slider and its toolbar toggle only when XTS is enabled, the
    ''' analysis is XTS and output exists; every other case hides both.
    ''' </summary>
    Friend Sub DetermineWorkspaceXTSSliderVisibility()

        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And ComponentData.OutputData.IsThereOutput Then

            FORMWorkspace.PIC_TimeStep_WS.Visible = True
            FORMWorkspace.SetupSlider_WS(-1)
            FORMMDI.tb_Workspace_ToggleTimeSlider.Visible = True
        Else

            FORMWorkspace.PIC_TimeStep_WS.Visible = False
            FORMMDI.tb_Workspace_ToggleTimeSlider.Visible = False
        End If

    End Sub

End Module
