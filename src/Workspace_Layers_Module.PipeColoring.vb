' Handles several workspace-layer tasks: save-time prompts for the layers import assistant and for
' a backup copy, turning an integer into a color-map operator, auto-scaling animation layers from
' the transient output file, and splitting each drawn pipe into coordinate pieces, one per
' transient section, for coloring. GetScaleMaxMin and GeneratePointsForPipeColoring both read
' TransOutFile and always close it in their Finally blocks. GetScaleMaxMin also writes per-pipe
' steady values and ambient pressures into PipeObj. GeneratePointsForPipeColoring stores
' SectionCoords on each pipe's GoPipe first. It then derives SectionGaps and SectionEnds from
' those coordinates through ComputeSectionGaps and ComputeSectionEnds.
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils.Animation
Imports NationalInstruments.Analysis.SignalGeneration
Imports System.Xml.Serialization
Imports System.IO
Imports Northwoods.Go

Partial Module Workspace_Layers_Module

    ''' <summary>The user is being asked in PromptUserToImportLayersOnSave whether they want to launch
    ''' the Workspace Layers Import Assistant. If they respond 'no', then the conversion in the
    ''' assistant is not run. IsOldModel is set to false, LayersImported is set to 'true', and 
    ''' CanShowLayersImportFlyout is set to 'false'. This way the call to the assistant will be
    ''' eliminated.
    ''' </summary>
    Friend Function PromptUserToImportLayersOnSave() As Boolean

        ' True is returned only from inside this block. That needs an old, not-yet-imported model
        ' and a Yes answer, and the flags below then stay untouched so the assistant can run.
        If (IsOldModel AndAlso Not LayersImported) Then

            Dim Response = MessageBox.Show(FORMMDI, "This model was created before Workspace Layers were introduced, and may have visual settings that have not been carried over. The Workspace Layers Import Assistant may help to preserve some or all of these visual settings." & vbCrLf & vbCrLf _
                                                    & "NOTE: saving without using the assistant means some visual settings will be lost." & vbCrLf & vbCrLf _
                                                    & "Would you like to open the Workspace Layers Import Assistant?", "AFT " & GetAppNameFromNumber(GetAppNumber()) & " " & GetAppVersion(),
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            If Response = DialogResult.Yes Then
                Return True
            End If
        End If
        ' This reset also runs when the model is not old or is already imported, so every False
        ' return leaves the flags cleared and the flyout hidden.
        IsOldModel = False
        LayersImported = True 'if the user doesn't want to import again in the future, don't let the flyout appear
        CanShowLayersImportFlyout = False 'this will be set to true if opening a file (prior to importing)
        FORMMDI.WorkspaceLayers.HideImportInfoFlyout()

        Return False
    End Function

    Friend Sub PromptUserToCreateBackup()

        Dim response As DialogResult
        ' The version is formatted with "##", so a version of 10 gives ".bak_I10".
        Dim BackupExtension = ".bak_I" & OriginalFileVersion.ToString("##")
        Dim filename = ProjectName
        Dim Msg = filename & " was created in AFT " & GetAppNameFromNumber(OriginalFileAppNum) & " " & OriginalFileVersion & ", and may have some incompatible data/settings with this version." & vbCrLf & vbCrLf _
                            & "Would you like to create a backup of this model before continuing? (A copy of the original file will be created with the extension '" & BackupExtension & "')"
        response = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If response = DialogResult.Yes Then
            ' The copy sits beside the project file: the path without its extension plus the
            ' backup extension. Nothing here catches a copy failure, so it goes to the caller and
            ' BackupCreated stays unchanged.
            FileCopy(ProjectPathName, ProjectPathNameNoExt() & BackupExtension)
            BackupCreated = True
        End If

    End Sub

    Friend Function GetColorMapOperatorFromInteger(value As Integer) As ColorMapInfo.Operators
        'see enum for ColorMapInfo.Operators for integer/enum conversion (zero-based)
        Select Case value
            Case 0
                Return ColorMapInfo.Operators.LessThan
            Case 1
                Return ColorMapInfo.Operators.LessThanEqual
            Case 2
                Return ColorMapInfo.Operators.Equal
            Case 3
                Return ColorMapInfo.Operators.GreaterThanEqual
            Case 4
                Return ColorMapInfo.Operators.GreaterThan
            ' Nothing converted to an enum is its zero value, so an integer outside 0-4 gives that
            ' value rather than an error.
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Works only for animation layers. It finds the lowest and highest values of the chosen
    ''' animation parameter over all pipes in the transient file and writes them into the map's
    ''' AnimSettings as ScaleMin and ScaleMax. Because the parameter is ByRef, the caller's
    ''' ColorMapInfo is the one updated.
    ''' </summary>
    Friend Sub GetScaleMaxMin(ByRef CurrentMapInfo As ColorMapInfo)

        If CurrentMapInfo.IsAnimLayer Then
            Dim ScaleMax As Single
            Dim ScaleMin As Single
            Dim ConvCoeff As Single = 1
            Dim ConvOffset As Single = 0
            Dim UseSSpForDP As Boolean = False
            ' These sentinels are only replaced in the RelChange case. If every pipe has zero
            ' sections, ScaleMax stays -1E30 and ScaleMin stays 1E30.
            Dim MaxDiff As Single = -1.0E+30F
            Dim MinDiff As Single = 1.0E+30F

            ' The upper bound of Count - 2 gives Count - 1 slots, which matches the loop below
            ' that skips PipeObj(0) and copies the pipe numbers from indexes 1 to Count - 1.
            Dim AllPipeNumbers(PipeObj.Count - 2) As Integer
            ' The file is opened only when it is closed, but the Finally block closes it in both
            ' cases.
            If Not TransOutFile.FileIsOpen Then
                CloseMSOutputFiles()
                TransOutFile.OpenFile()
            Else
                'assume that the user isn't sitting on the Animate tab waiting for the transient
                'to stop running; in this case: don't close the transient file
            End If

            Try

                For pindexloop = 1 To PipeObj.Count - 1
                    AllPipeNumbers(pindexloop - 1) = PipeObj(pindexloop).Number
                Next
                Select Case CurrentMapInfo.AnimSettings.DataType
                    Case AnimDataTypeEnum.AbsValue
                        ' Index 1 of the returned pair is used as the high value and index 0 as
                        ' the low value. The MaxValues and MinValues cases read both ends from a
                        ' single call.
                        Dim retval() As Single = TransOutFile.GetHiLowWHValueOverall(CurrentMapInfo.AnimSettings.AnimParameter, AllPipeNumbers, GlobalDeclarations.MaxMinEnum.MaxFlag, CurrentMapInfo.AnimSettings.AnimParamUnits)
                        ScaleMax = retval(1)
                        retval = TransOutFile.GetHiLowWHValueOverall(CurrentMapInfo.AnimSettings.AnimParameter, AllPipeNumbers, GlobalDeclarations.MaxMinEnum.MinFlag, CurrentMapInfo.AnimSettings.AnimParamUnits)
                        ScaleMin = retval(0)
                    Case AnimDataTypeEnum.RelChange
                        ' ConvCoeff and ConvOffset come back by reference. The non-pressure path
                        ' below uses them as value * ConvCoeff + ConvOffset.
                        FORMVisual.SetUnitConversionFactors(CurrentMapInfo.AnimSettings.AnimParameter, CurrentMapInfo.AnimSettings.AnimParamUnits, ConvCoeff, ConvOffset)
                        UseSSpForDP = False
                        ' Units in family 6 that IsPressAbsolute reports as not absolute go
                        ' through ConvertPressure with a per-section ambient value instead of the
                        ' linear coefficients.
                        If IsUnitsInFamily(6, CurrentMapInfo.AnimSettings.AnimParamUnits) Then
                            If IsPressAbsolute(CurrentMapInfo.AnimSettings.AnimParamUnits) = False Then
                                UseSSpForDP = True
                            End If
                        End If

                        For Each pindex In AllPipeNumbers
                            'assign pipe's FilePipeIndex for use in next loop
                            Dim thispipeindex As Integer = PipeIndexFromTag(pindex)
                            ' The file's own index for this pipe is cached on the pipe, because
                            ' GetPipeZSecElev below needs it rather than the pipe number.
                            PipeObj(thispipeindex).VRAnimateFilePipeIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, pindex)

                            Dim maxsecindex As Integer
                            Dim WHValues() As Single
                            ' The time index 0 gives the steady values that the transient extremes
                            ' are measured against. maxsecindex comes back by reference and sets
                            ' how many sections each loop covers.
                            If Not TransOutFile.GetPipeWHValuesForEntirePipe(CurrentMapInfo.AnimSettings.AnimParameter, pindex, 0, maxsecindex, WHValues) Then _
                                Throw New Exception("GetPipeWHValuesForEntirePipe Failed")

                            'create array of steady state flow rates per section
                            ReDim PipeObj(thispipeindex).VRAnimateSSVal(maxsecindex)
                            ' Both ReDims allocate maxsecindex + 1 entries, while the loops fill
                            ' indexes 0 to maxsecindex - 1.
                            If UseSSpForDP Then ReDim PipeObj(thispipeindex).VRAnimatePAmb(maxsecindex)

                            For secindex = 0 To maxsecindex - 1
                                If UseSSpForDP Then
                                    PipeObj(thispipeindex).VRAnimatePAmb(secindex) = TransOutFile.GetPAmbientTransValue(TransOutFile.GetPipeZSecElev(PipeObj(thispipeindex).VRAnimateFilePipeIndex, secindex))
                                    PipeObj(thispipeindex).VRAnimateSSVal(secindex) = ConvertPressure(WHValues(secindex), UnitFamily(6).BaseUnit, CurrentMapInfo.AnimSettings.AnimParamUnits, PipeObj(thispipeindex).VRAnimatePAmb(secindex))
                                Else
                                    ' Example: a value of 10 with ConvCoeff 2 and ConvOffset 1 is
                                    ' stored as 21.
                                    PipeObj(thispipeindex).VRAnimateSSVal(secindex) = (WHValues(secindex) * ConvCoeff) + ConvOffset
                                End If
                            Next secindex

                            Dim maxval, minval As Single
                            'this figures out the max/min difference of all cells on this pipe
                            For tindex As Long = 0 To maxsecindex - 1
                                If UseSSpForDP Then
                                    maxval = TransOutFile.GetMaxMinTransWHSummaryValue(CurrentMapInfo.AnimSettings.AnimParameter, pindex, tindex, GlobalDeclarations.MaxMinEnum.MaxFlag)
                                    maxval = ConvertPressure(maxval, UnitFamily(6).BaseUnit, CurrentMapInfo.AnimSettings.AnimParamUnits, PipeObj(thispipeindex).VRAnimatePAmb(tindex))
                                Else
                                    maxval = TransOutFile.GetMaxMinTransWHSummaryValue(CurrentMapInfo.AnimSettings.AnimParameter, pindex, tindex, GlobalDeclarations.MaxMinEnum.MaxFlag)
                                    maxval = (maxval * ConvCoeff) + ConvOffset
                                End If
                                ' The difference is taken against the same section's steady value.
                                ' For example, a steady 100 with a transient max of 130 gives +30.
                                maxval -= PipeObj(thispipeindex).VRAnimateSSVal(tindex)
                                MaxDiff = Math.Max(MaxDiff, maxval)
                            Next

                            For tindex As Long = 0 To maxsecindex - 1
                                If UseSSpForDP Then
                                    minval = TransOutFile.GetMaxMinTransWHSummaryValue(CurrentMapInfo.AnimSettings.AnimParameter, pindex, tindex, GlobalDeclarations.MaxMinEnum.MinFlag)
                                    minval = ConvertPressure(minval, UnitFamily(6).BaseUnit, CurrentMapInfo.AnimSettings.AnimParamUnits, PipeObj(thispipeindex).VRAnimatePAmb(tindex))
                                Else
                                    minval = TransOutFile.GetMaxMinTransWHSummaryValue(CurrentMapInfo.AnimSettings.AnimParameter, pindex, tindex, GlobalDeclarations.MaxMinEnum.MinFlag)
                                    minval = (minval * ConvCoeff) + ConvOffset
                                End If
                                minval -= PipeObj(thispipeindex).VRAnimateSSVal(tindex)
                                MinDiff = Math.Min(MinDiff, minval)
                            Next
                        Next

                        ' Example: one pipe has sections with steady 100, max 130 and min 85, and
                        ' another has steady 50, max 60 and min 20. MaxDiff becomes 30 and MinDiff
                        ' becomes -30, so the scale runs from -30 to 30.
                        ScaleMax = MaxDiff
                        ScaleMin = MinDiff

                    Case AnimDataTypeEnum.MaxValues
                        ' Max values read both scale ends from one call with the MaxFlag, and min
                        ' values read both ends from one call with the MinFlag.
                        Dim retval() As Single = TransOutFile.GetHiLowWHValueOverall(CurrentMapInfo.AnimSettings.AnimParameter, AllPipeNumbers, GlobalDeclarations.MaxMinEnum.MaxFlag, CurrentMapInfo.AnimSettings.AnimParamUnits)
                        ScaleMax = retval(1)
                        ScaleMin = retval(0)
                    Case AnimDataTypeEnum.MinValues
                        Dim retval() As Single = TransOutFile.GetHiLowWHValueOverall(CurrentMapInfo.AnimSettings.AnimParameter, AllPipeNumbers, GlobalDeclarations.MaxMinEnum.MinFlag, CurrentMapInfo.AnimSettings.AnimParamUnits)
                        ScaleMax = retval(1)
                        ScaleMin = retval(0)
                End Select

                ' fix VBP-R17-55
                If (ScaleMax - ScaleMin) > 0.0001 Then
                    ' Near-zero ends are snapped only when the range is wider than 0.0001.
                    ' Example: a minimum of 3E-6 with a maximum of 50 becomes 0, but a minimum of
                    ' 1E-6 with a maximum of 5E-6 is kept.
                    If Math.Abs(ScaleMin) < 0.00001 Then ScaleMin = 0
                    If Math.Abs(ScaleMax) < 0.00001 Then ScaleMax = 0
                End If
                ' fix end

                CurrentMapInfo.AnimSettings.ScaleMax = Val(StripThousandSep(ToSTR(ScaleMax)))
                ' Both ends pass through ToSTR, StripThousandSep and Val. The stored value is
                ' therefore whatever the formatted text parses back to, not the raw Single.
                CurrentMapInfo.AnimSettings.ScaleMin = Val(StripThousandSep(ToSTR(ScaleMin)))
                VisualOutput.AnimateAutoScale = CurrentMapInfo.AnimSettings.AutoScale
            Catch ex As Exception
                ' On any failure, including a failed section read, the scale values are left as
                ' they were and the error is shown.
                ShowMessage(ex)

            Finally
                ' This runs on every path, so the transient file is closed even when it was
                ' already open on entry.
                TransOutFile.CloseFile(False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For each pipe marked for coloring, this splits the drawn GoStroke into one coordinate group
    ''' per transient section. The first and last groups are half a section long, and the middle
    ''' groups are full sections. Points in each group come in start/end pairs, so a section that
    ''' crosses a bend gets one pair per drawn segment. An exception ends the pass: pipes already
    ''' done keep their new data, and later pipes keep their old data.
    ''' </summary>
    Friend Sub GeneratePointsForPipeColoring()

        Try
            'this routine is called when the visual model is loaded and when the 'Color Pipes' ribbon button is clicked
            CloseMSOutputFiles()
            TransOutFile.OpenFile()
            ' Exit Sub inside the Try still runs the Finally block, so the file is closed when the
            ' analysis is steady state or the file fails to open.
            If Not TransOutFile.FileIsOpen OrElse FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                Exit Sub
            End If

            ' This list is rebuilt on every pass and holds the numbers of pipes whose file reports
            ' zero sections. Those pipes are still processed below.
            PipesUnableToAnimate = New List(Of Integer)

            For pindex = 1 To MaxPipeIndex
                Dim thispipe = PipeObj(pindex)
                ' Pipes without bit 5 of ShowOnVR set lose any earlier coordinates, so they are
                ' not drawn with stale sections.
                If GetBit(5, thispipe.ShowOnVR) <> 1 Then
                    thispipe.GoPipe.SectionCoords = Nothing
                    Continue For
                End If

                Dim sectioncoordinates As New Dictionary(Of Integer, List(Of PointF))
                Dim GoStrokeSectionCoordinates As New Dictionary(Of Integer, List(Of PointF))
                Dim triangles As New Dictionary(Of Integer, List(Of PointF()))
                Dim maxSection As Integer
                Dim Whvalues() As Single
                ' The parameter value -1 is passed only to obtain maxSection, which is the number
                ' of transient sections. The returned values are not used here.
                If Not TransOutFile.GetPipeWHValuesForEntirePipe(CType(-1, transFilePipeEnum), PipeObj(pindex).Number, 0, maxSection, Whvalues) Then Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                If maxSection = 0 Then PipesUnableToAnimate.Add(PipeObj(pindex).Number)

                Dim numTransSections As Integer = maxSection
                Dim transSectionCount As Integer = numTransSections - 1
                ' A stroke with N points has N - 1 drawn segments.
                Dim numGraphicSections As Integer = CType(thispipe.GoPipe.RealLink, GoStroke).PointsCount - 1
                'these refer to section numbers based on both methodologies
                Dim totalTransSectionCount As Integer = numTransSections - 1
                Dim totalGraphicSectionCount As Integer = numGraphicSections - 1

                If numGraphicSections = 1 Then
                    'special case where there is only one segment
                    Dim segmentMax = numTransSections + 1
                    Dim point1 = CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(0)
                    Dim point2 = CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(1)
                    Dim xdiff = point2.X - point1.X
                    Dim ydiff = point2.Y - point1.Y
                    Dim slope = If(xdiff = 0, 1, ydiff / xdiff)
                    ' Example: four sections on a line from (0,0) to (8,0) give a step of 2. The
                    ' keys then hold (0,0)-(1,0), (1,0)-(3,0), (3,0)-(5,0), (5,0)-(7,0) and
                    ' (7,0)-(8,0).
                    Dim newXdiff = xdiff / numTransSections
                    Dim newYdiff = ydiff / numTransSections
                    Dim oldX = point1.X
                    Dim oldY = point1.Y
                    Dim newX = oldX + newXdiff / 2
                    Dim newY = oldY + newYdiff / 2
                    sectioncoordinates(0) = New List(Of PointF) From {point1, New PointF(newX, newY)}
                    If segmentMax > 2 Then
                        For I = 1 To segmentMax - 2
                            sectioncoordinates(I) = New List(Of PointF) From {New PointF(newX, newY), New PointF(newX + newXdiff, newY + newYdiff)}
                            newX = newX + newXdiff
                            newY = newY + newYdiff
                        Next
                    End If
                    sectioncoordinates(segmentMax - 1) = New List(Of PointF) From {New PointF(newX, newY), point2}
                Else
                    'this is the method described on the legacy code wiki page
                    Dim SegmentMax = numTransSections + 1
                    Dim transSection As Integer = 0
                    ' newSectionPercent is the part of the current transient section still to be
                    ' placed, in section units. It starts at 0.5 because the first section is half
                    ' length.
                    Dim newSectionPercent As Single = 0.5
                    Dim graphicSectionLenFraction As Single = transSectionCount / totalGraphicSectionCount
                    Dim totalPipeLength As Single = 0

                    For I = 0 To CType(thispipe.GoPipe.RealLink, GoStroke).PointsCount - 2
                        totalPipeLength += Distance(CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(I), CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(I + 1))
                    Next

                    Dim NewGraphicSectionUsed = False
                    Dim LastGraphicSectionLenFraction As Single = 0
                    For I = 0 To CType(thispipe.GoPipe.RealLink, GoStroke).PointsCount - 2
                        Dim graphicSectionLen As Single = Distance(CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(I), CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(I + 1))
                        ' Segment length is turned into section units. Example: segments of 30 and
                        ' 20 (total 50) with transSectionCount 5 give 3 and 2.
                        graphicSectionLenFraction = (graphicSectionLen / totalPipeLength) * transSectionCount

                        Dim pt1 = CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(I)
                        Dim pt2 = CType(thispipe.GoPipe.RealLink, GoStroke).GetPoint(I + 1)
                        Dim xdiff = pt2.X - pt1.X
                        Dim ydiff = pt2.Y - pt1.Y
                        Dim slope = If(xdiff = 0, 1, ydiff / xdiff)
                        Dim oldX = pt1.X
                        Dim oldY = pt1.Y
                        Dim secLenXRemain As Single = graphicSectionLenFraction

                        If NewGraphicSectionUsed Then
                            newSectionPercent = LastGraphicSectionLenFraction
                        End If
                        ' Moving by percent / xNewfactor equals percent * xdiff / fraction, so
                        ' points advance in proportion along the segment. With xdiff 0 the factor
                        ' is infinite and X does not move.
                        Dim xNewfactor As Single = graphicSectionLenFraction / xdiff
                        Dim yNewfactor As Single = graphicSectionLenFraction / ydiff
                        Dim countloop = 0
                        Do
                            Dim startPt = New PointF(oldX, oldY)
                            If NewGraphicSectionUsed Then
                                NewGraphicSectionUsed = False
                            End If
                            ' The rest of the section fits in this segment, so the section is
                            ' closed here. In the 30/20 example the first segment closes keys 0, 1
                            ' and 2 and leaves 0.5 of its length.
                            If newSectionPercent <= secLenXRemain Then
                                oldX += newSectionPercent / xNewfactor
                                oldY += newSectionPercent / yNewfactor
                                secLenXRemain -= newSectionPercent

                                Dim endPt As New PointF(oldX, oldY)
                                If sectioncoordinates.ContainsKey(transSection) Then
                                    sectioncoordinates(transSection).AddRange({startPt, endPt})
                                Else
                                    sectioncoordinates(transSection) = New List(Of PointF) From {startPt, endPt}
                                End If
                                'this is always a full transient section
                                transSection += 1
                                ' Only the section after the last full one is half length, so the
                                ' expected size drops back to 0.5.
                                If transSection = transSectionCount Then
                                    newSectionPercent = 0.5
                                Else
                                    newSectionPercent = 1.0
                                End If
                                If transSection > numTransSections Then
                                    Debugger.Break()
                                End If
                                If NewGraphicSectionUsed Then
                                End If
                            Else
                                ' The section runs past the bend, so the rest of this segment is
                                ' used up. The unplaced part carries into the next segment through
                                ' LastGraphicSectionLenFraction. In the example, key 3 gets 0.5
                                ' here and 0.5 more on the second segment, so it holds four
                                ' points.
                                oldX += secLenXRemain / xNewfactor
                                oldY += secLenXRemain / yNewfactor
                                newSectionPercent -= secLenXRemain
                                secLenXRemain = 0

                                Dim endPt As New PointF(oldX, oldY)
                                If sectioncoordinates.ContainsKey(transSection) Then
                                    sectioncoordinates(transSection).AddRange({startPt, endPt})
                                Else
                                    sectioncoordinates(transSection) = New List(Of PointF) From {startPt, endPt}
                                End If
                                'this is never a full transient section
                                NewGraphicSectionUsed = True
                                LastGraphicSectionLenFraction = newSectionPercent
                                Exit Do
                            End If
                        Loop Until secLenXRemain <= 0
                    Next
                End If

                ' This keeps at most totalTransSectionCount (maxSection - 1, not below 0) entries by removing
                ' the entry enumerated last. The single-segment branch with maxSection 4 builds
                ' keys 0-4 and ends with 3. The length-based branch with maxSection 6 builds keys
                ' 0-5 and ends with 5.
                Do Until sectioncoordinates.Count <= Math.Max(totalTransSectionCount, 0)
                    sectioncoordinates.Remove(sectioncoordinates.Keys(sectioncoordinates.Keys.Count - 1))
                Loop

                ' The later drawing data is derived from these trimmed coordinates, so it must be
                ' set before the gaps and ends are computed.
                thispipe.GoPipe.SectionCoords = sectioncoordinates

                'saving the segment gaps here saves a lot of processing later so performance is improved.
                thispipe.GoPipe.SectionGaps = ComputeSectionGaps(sectioncoordinates)
                thispipe.GoPipe.SectionEnds = ComputeSectionEnds(sectioncoordinates)
                thispipe.GoPipe.SectionTriangles = triangles

            Next

        Catch ex As Exception

        Finally
            TransOutFile.CloseFile(False)
        End Try

    End Sub

    ''' <summary>Returns a dictionary of gap locations for all pipe sections. This returns the end point of each segment and not the
    ''' start of a pipe section that has multiple segments. This was done to allow the points to be merged at the drawing.</summary>
    ''' <param name="Coords"></param>
    ''' <returns></returns>
    Public Function ComputeSectionGaps(Coords As Dictionary(Of Integer, List(Of PointF))) As Dictionary(Of Integer, List(Of PointF))
        ' Each group of n points gives n - 1 points, one for each consecutive pair. In a group
        ' spanning a bend, the end of one pair and the start of the next lie at the bend (up to
        ' rounding), and their pair also produces a point.
        If Coords Is Nothing Then Return Nothing
        Dim result As New Dictionary(Of Integer, List(Of PointF))
        For Each key In Coords.Keys
            Dim newPoints As New List(Of PointF)
            For I = 0 To Coords(key).Count - 2
                newPoints.Add(GetPointOnLine(Coords(key)(I), Coords(key)(I + 1), -1))
            Next
            result.Add(key, newPoints)
        Next
        Return result
    End Function

    ''' <summary>Gets the start and end locations of all pipe sections for pipe coloring support. To be called once color mapping is set.</summary>
    Public Function ComputeSectionEnds(Coords As Dictionary(Of Integer, List(Of PointF))) As Dictionary(Of Integer, List(Of PointF))
        ' Empty input gives Nothing rather than an empty dictionary.
        If Coords Is Nothing Then Return Nothing
        If Coords.Count = 0 Then Return Nothing
        Dim result As New Dictionary(Of Integer, List(Of PointF))
        Dim pts As New List(Of PointF)
        ' The keys are read as 0 and Count - 1, which assumes keys run without gaps from 0, as
        ' GeneratePointsForPipeColoring produces. The first group needs at least two points.
        pts.Add(Coords(0)(0))
        pts.Add(GetPointOnLine(Coords(0)(0), Coords(0)(1), 2))
        pts.Add(GetPointOnLine(Coords(Coords.Count - 1)(Coords(Coords.Count - 1).Count - 1), Coords(Coords.Count - 1)(0), 2))
        pts.Add(Coords(Coords.Count - 1)(Coords(Coords.Count - 1).Count - 1))
        ' The eight points are two sets of four: the pipe start, a point toward the first
        ' section's second point, a point back from the pipe end toward the last section's first
        ' point, and the pipe end. The first set uses 2 as the GetPointOnLine argument and the
        ' second uses 1, and all eight are stored under key 0.
        pts.Add(Coords(0)(0))
        pts.Add(GetPointOnLine(Coords(0)(0), Coords(0)(1), 1))
        pts.Add(GetPointOnLine(Coords(Coords.Count - 1)(Coords(Coords.Count - 1).Count - 1), Coords(Coords.Count - 1)(0), 1))
        pts.Add(Coords(Coords.Count - 1)(Coords(Coords.Count - 1).Count - 1))
        result.Add(0, pts)

        Return result
    End Function

    Partial Friend Class WorkspaceLayers_GlobalSettings
        ''' <summary>
        ''' Filled by the constructor with one entry for each textoptEnum value.
        ''' </summary>
        Friend TextOptions As New Dictionary(Of textoptEnum, Boolean)
        Friend NumDigits As Integer

        Friend LabelFont As Font
        Friend TitleFont As Font
        Friend LegendFont As Font

        Friend TitleLocation As PointF
        Friend LegendLocation As PointF
        Friend ColorMapLegendLocation As PointF
        Friend AnimationTimeLabelLocation As PointF

        ''' <summary>
        ''' Defaults are read from WorkspacePref when the object is built, so later changes to the
        ''' workspace font do not reach existing instances.
        ''' </summary>
        Public Sub New()
            For Each opt As textoptEnum In System.Enum.GetValues(GetType(textoptEnum))
                TextOptions.Add(opt, TextOptionDefaultValue(opt))
            Next
            NumDigits = 2

            ' Each font is a new Font object owned by this instance. The label font keeps the
            ' workspace font's size, while the title and legend fonts use sizes 14 and 12 in the
            ' same family and style.
            LabelFont = New Font(WorkspacePref.WkspFont, WorkspacePref.WkspFont.Style)
            TitleFont = New Font(WorkspacePref.WkspFont.FontFamily, 14, WorkspacePref.WkspFont.Style)
            LegendFont = New Font(WorkspacePref.WkspFont.FontFamily, 12, WorkspacePref.WkspFont.Style)

            TitleLocation = New PointF(0, 0)
            LegendLocation = New PointF(0, 0)
            ColorMapLegendLocation = New PointF(0, 0)
            ' Only the animation time label starts away from the origin, 180 units along X.
            AnimationTimeLabelLocation = New PointF(180, 0)
        End Sub

    End Class

End Module
