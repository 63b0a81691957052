Option Strict Off
Option Explicit On

Imports System.Math
Imports Northwoods.Go

Partial Friend Class Pipe_Cls

    'Pipe object variables
    Friend Sub UpdateLabel(Optional ByRef UpdateLocation As Boolean = True)
        'Routine to place the pipe data in the label
        Dim pipelabel As AFTDiagramLabel
        Dim sinAng As Single
        Dim cosAng As Single
        Dim pipelen As Single
        Dim labelWidth As Single
        Dim labelHeight As Single
        Dim DesiredText As String
        Dim LabelSpacing As Single 'Desired spacing in pixels between pipe and label
        Dim LabelPad As Integer 'space between edge of label and label text
        Dim dist As Single
        Dim alpha As Single
        Dim theta As Single
        Dim phi As Single
        Dim H As Single
        Dim PointOnLine As Integer
        Dim Ystar As Single
        Dim LabelSpace As Single
        Dim ShowID As Boolean
        Dim ShowArea As Boolean
        Dim LabelStr As String
        Dim SizeSchedInfoShown As Boolean
        Dim DiagUnits As Object
        Dim LabelLine As String
        Dim DisplayTexts As List(Of CodeBase.Workspace_Layers_Module.ParameterCombination)
        Dim AddCloseSymbol As Boolean
        Dim LayerID As Integer
        Dim PointTextSelectedLocation As Integer
        Dim ColorMapEvalString As String

        pipelabel = GoPipe.AFTLabel

        LabelPad = 4 ' label pad is 4 twips on each side of diagram

        ' The geometry below indexes mvarX(1) and mvarX(PointsCount), so a link with no points
        ' cannot be labelled yet.
        If mGoPipe.RealLink.PointsCount = 0 Then ' no points array yet
            Exit Sub
        End If

        ' Colour precedence is the undefined colour while status is shown, then this pipe's own
        ' label colour, then the workspace default.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed And Not Defined Then
            'If showing status and pipe is not defined
            pipelabel.TextColor = WorkspacePref.UndefinedColor
        Else
            If WSLabelColor.IsEmpty Then
                pipelabel.TextColor = WorkspacePref.PipeLabelColor
            Else
                pipelabel.TextColor = WSLabelColor
            End If
        End If
        If WSLabelFont Is Nothing Then
            pipelabel.Font = WorkspacePref.WkspFont
        Else
            pipelabel.Font = WSLabelFont
        End If

        ' Only in EXE_Mode do errors skip to the next statement. Otherwise they stop the routine.
        If EXE_Mode Then
            On Error Resume Next
        End If

        'New code to address situations where the pipe has two different points on opposite sides of Y-axis, but same X value.
        'The labels have been on the wrong side of the pipe in these cases.

        'New code must handle both label location defined in workspace (by user or by program) and
        'user dragging them to other locations.  In both cases, there is a need for a default location.
        'In case of workspace-defined locations, the default location has to account for the location
        'that has been previously selected.  For the auto-located location, we merely put the label
        'in the default location.  This default location is the same as the old "old style" force manual
        'location.

        If ShowNameNum = 0 Then
            LabelStr = LabelText
        Else
            LabelStr = ""
        End If
        ' pipelen is the straight distance from the first point to the last, ignoring any bends
        ' between them. For a pipe from (0,0) to (30,40), pipelen is 50, cosAng is 0.6 and sinAng
        ' is -0.8. Screen y grows downward, so sinAng subtracts in reverse to make upward
        ' positive.
        pipelen = Sqrt((mvarX(1) - mvarX(mGoPipe.RealLink.PointsCount)) ^ 2 + (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) ^ 2)
        cosAng = (mvarX(mGoPipe.RealLink.PointsCount) - mvarX(1)) / pipelen
        sinAng = (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) / pipelen
        LabelSpacing = 12 'should be about .15"
        ' Middle vertex, 1-based: 5 points give 3, 4 points also give 3. For 2 points it gives 2,
        ' the last point, but the two-point cases below use the midpoint instead.
        PointOnLine = mGoPipe.RealLink.PointsCount \ 2 + 1
        'NOTE:  need to add an adjustment to the check if upstream point  index is 1 and downstream point index = NumPoints
        ' if circulation, then need to adjust angle between to be 180 degrees

        LabelText = "P" & ToSTR(Number) & " "

        ' Index, leg and leg-type text is built only outside EXE_Mode and ends up after the layer
        ' values in LabelText.
        Dim DebugIndexText As String = ""
        If EXE_Mode = False Then
            If FORMMenus.TB_DEVELOPER_PRINTINDEXES.Checked Then
                DebugIndexText &= "(" & PipeIndex.ToString & ") "
            End If
            If FORMMenus.TB_DEVELOPER_PRINTLEGS.Checked Then
                DebugIndexText &= "L" & PipeInWhichLeg.ToString & " "
            End If
            If FORMMenus.TB_DEVELOPER_PRINTLEGTYPES.Checked Then
                DebugIndexText &= "- " & GetLegTypeShort(PipeInWhichLeg) & " "
            End If
        End If

        'The label can be placed to the right of the first point, or the left of the last point.
        'The label can further be placed so that its bottom left corner is in the proper location.
        If cosAng > 0 And sinAng <= 0 Or cosAng < 0 And sinAng >= 0 Then
            ' so slope of pipe is less than or equal to 0. text is to right of pipe

            PointTextSelectedLocation = 1
            ' Selections: 1 is the "P" number, 2 the name, 4 the size, 8 the area. LabelText here
            ' is the "P<n> " text set just above, not the layer text assigned near the end.
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                LabelStr = LabelText
            Else
                LabelStr = ""
            End If

            'Append Pipe name
            PointTextSelectedLocation = 2
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                ' A separator is added only after existing text, so the label never starts with a
                ' blank line.
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= Name
            End If

            'Append size \ sched
            PointTextSelectedLocation = 4
            ShowID = IsTextShownOnWksp(PointTextSelectedLocation)
            PointTextSelectedLocation = 8
            ShowArea = IsTextShownOnWksp(PointTextSelectedLocation)
            If ShowID Or ShowArea Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= GetSizeSchedText(True, ShowID, ShowArea)
            End If
            ' The text is assigned before Width and Height are read below, so placement uses the
            ' size of the new text.
            pipelabel.Text = LabelStr
            GoPipe.AFTLabel = pipelabel

            'use new code to place the label really accurately
            If WSLabelDefaultLocation Then
                ' The signs are dropped here. Each placement line below applies its direction with
                ' an explicit plus or minus.
                cosAng = Math.Abs(cosAng)
                sinAng = Math.Abs(sinAng)
                labelWidth = pipelabel.Width + LabelPad
                labelHeight = pipelabel.Height - LabelPad
                ' Half the label diagonal plus LabelSpacing. A 60x20 label gives labelWidth 64,
                ' labelHeight 16 and H = 0.5 * 65.97 + 12, about 45.
                H = CSng(0.5 * Sqrt(labelHeight ^ 2 + labelWidth ^ 2) + LabelSpacing)  'Gets diagonal length
                ' In this branch the end point lies right of and below the start, or left of and
                ' above it, so alpha is zero or positive and never divides by zero. Example: (0,0)
                ' to (30,40) gives alpha 1.333 and theta 0.927.
                alpha = (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) / (mvarX(1) - mvarX(mGoPipe.RealLink.PointsCount))
                theta = CSng(Atan(alpha)) 'Pipe angle
                If labelWidth = 0 Then
                    ' 1.57 is about pi/2, the limit of Atan(height / width) as the width goes to
                    ' zero.
                    phi = 1.57 'Label angle (radians)
                Else
                    phi = CSng(Atan(labelHeight / labelWidth)) 'Label angle   (radians)
                End If
                'NOTE:  angles for phi may accidentally be greater than 90degrees since vb6 is having trouble calculating their values.
                Ystar = theta + phi 'Total angle
                ' dist is the offset from the pipe. In the running example phi = Atan(16/64) =
                ' 0.245, so dist = 45 * Sin(1.172), about 41.
                dist = CSng(H * System.Math.Sin(Ystar))
                ' A two-point pipe gets its label offset from the midpoint of its ends.
                If mGoPipe.RealLink.PointsCount = 2 Then
                    'NOTE:  For a label to the left, both x or y components are backwards.
                    'NOTE:  in my diagram, y changes direction, so an addition in this direction moving off the page is actually subtraction of y here.
                    LabelX = CSng(0.5 * (mvarX(1) + mvarX(mGoPipe.RealLink.PointsCount)) - dist * sinAng)
                    LabelY = CSng(0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) + dist * cosAng)
                Else
                    Dim MaxY As Single
                    ' MaxY is the y of the straight end-to-end line at the x of the middle vertex.
                    MaxY = mvarY(1) - mvarX(1) * alpha + mvarX(PointOnLine) * alpha
                    ' A middle vertex with a smaller screen y than the chord sits above it. The
                    ' label then moves the opposite way, so the bend is not drawn inside it.
                    If mvarY(PointOnLine) < MaxY Then
                        ' point is above pipe, default label location will have point inside it
                        LabelX = mvarX(PointOnLine) + dist * sinAng
                        LabelY = mvarY(PointOnLine) - dist * cosAng
                    Else
                        LabelX = mvarX(PointOnLine) - dist * sinAng
                        LabelY = mvarY(PointOnLine) + dist * cosAng
                    End If
                End If
                ' The positions above are the label centre. Screen y grows downward, so adding
                ' half the height reaches the lower-left corner.
                LabelX -= labelWidth / 2 ' adjust center to lower left
                LabelY += labelHeight / 2
            End If

        ElseIf cosAng > 0 And sinAng > 0 Or cosAng < 0 And sinAng < 0 Then
            ' so slope of pipe is greater than 0. text is to left of pipe

            PointTextSelectedLocation = 1
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                LabelStr = LabelText
            Else
                LabelStr = ""
            End If

            'Append Pipe name
            PointTextSelectedLocation = 2
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= Name
            End If

            'Append size \ sched
            PointTextSelectedLocation = 4
            ShowID = IsTextShownOnWksp(PointTextSelectedLocation)
            PointTextSelectedLocation = 8
            ShowArea = IsTextShownOnWksp(PointTextSelectedLocation)
            If ShowID Or ShowArea Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= GetSizeSchedText(True, ShowID, ShowArea)
            End If

            pipelabel.Text = LabelStr
            GoPipe.AFTLabel = pipelabel

            'use new code to place the label really accurately
            If WSLabelDefaultLocation Then
                cosAng = Math.Abs(cosAng)
                sinAng = Math.Abs(sinAng)
                labelWidth = pipelabel.Width + LabelPad
                labelHeight = pipelabel.Height - LabelPad
                H = CSng(0.5 * Sqrt(labelHeight ^ 2 + labelWidth ^ 2) + LabelSpacing)  'Gets diagonal length
                ' In this branch alpha is negative: the end is right of and above the start, or
                ' left of and below it. Still, cosAng is nonzero, so no division by zero.
                alpha = (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) / (mvarX(1) - mvarX(mGoPipe.RealLink.PointsCount))
                ' Abs keeps theta in the same 0 to pi/2 range as the branch above.
                theta = CSng(Atan(Math.Abs(alpha))) 'Pipe angle
                If labelWidth = 0 Then
                    phi = 1.57 'Label angle (radians)
                Else
                    phi = CSng(Atan(labelHeight / labelWidth)) 'Label angle   (radians)
                End If
                'NOTE:  angles for phi may accidentally be greater than 90degrees since vb6 is having trouble calculating their values.
                Ystar = theta + phi 'Total angle
                dist = CSng(H * System.Math.Sin(Ystar))
                If mGoPipe.RealLink.PointsCount = 2 Then
                    'NOTE:  For a label to the left, both x or y components are backwards.
                    'NOTE:  in my diagram, y changes direction, so an addition in this direction moving off the page is actually subtraction of y here.
                    LabelX = CSng(0.5 * (mvarX(1) + mvarX(mGoPipe.RealLink.PointsCount)) + dist * sinAng)
                    LabelY = CSng(0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) + dist * cosAng)
                Else
                    Dim MaxY As Single
                    ' Line can be written as X = (Y-E)/alpha
                    MaxY = mvarY(1) - mvarX(1) * alpha + mvarX(PointOnLine) * alpha
                    If mvarY(PointOnLine) < MaxY Then
                        ' point is above pipe, default label location will have point inside it
                        LabelX = mvarX(PointOnLine) - dist * sinAng
                        LabelY = mvarY(PointOnLine) - dist * cosAng
                    Else
                        LabelX = mvarX(PointOnLine) + dist * sinAng
                        LabelY = mvarY(PointOnLine) + dist * cosAng
                    End If
                End If
                LabelX -= labelWidth / 2 ' adjust center to lower left
                LabelY += labelHeight / 2
            End If

        ElseIf mvarY(1) < mvarY(mGoPipe.RealLink.PointsCount) Then
            'pipe points down

            PointTextSelectedLocation = 1
            ' Only a vertical pipe reaches the last two branches, because the first two take every
            ' nonzero cosAng. If the first and last points coincide, cosAng and sinAng are NaN and
            ' no branch runs, so the text and position are left unchanged.
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                LabelStr = LabelText
            Else
                LabelStr = ""
            End If

            'Append Pipe name
            PointTextSelectedLocation = 2
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= Name
            End If

            'Append size \ sched
            PointTextSelectedLocation = 4
            ShowID = IsTextShownOnWksp(PointTextSelectedLocation)
            PointTextSelectedLocation = 8
            ShowArea = IsTextShownOnWksp(PointTextSelectedLocation)
            If ShowID Or ShowArea Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= GetSizeSchedText(True, ShowID, ShowArea)
            End If
            pipelabel.Text = LabelStr
            GoPipe.AFTLabel = pipelabel

            'use new code to place the label really accurately
            If WSLabelDefaultLocation Then
                labelWidth = pipelabel.Width + LabelPad
                ' Unlike the sloped cases, the pad is added to the height here.
                labelHeight = pipelabel.Height + LabelPad
                If mGoPipe.RealLink.PointsCount = 2 Then
                    ' The label sits LabelSpacing right of the midpoint and is raised by its
                    ' padded height.
                    LabelX = CSng(0.5 * (mvarX(1) + mvarX(mGoPipe.RealLink.PointsCount)) + LabelSpacing)
                    LabelY = CSng(0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) - labelHeight)
                Else
                    If mvarX(PointOnLine) < mvarX(1) Then
                        LabelX = mvarX(PointOnLine)
                        LabelY = mvarY(PointOnLine) - labelHeight
                    Else
                        'not + labelwidth here since want nice edge
                        LabelX = mvarX(PointOnLine) + LabelSpacing
                        LabelY = mvarY(PointOnLine) - labelHeight
                    End If
                End If
            End If

        ElseIf mvarY(1) > mvarY(mGoPipe.RealLink.PointsCount) Then
            'pipe points up

            PointTextSelectedLocation = 1
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                LabelStr = LabelText
            Else
                LabelStr = ""
            End If

            'Append Pipe name
            PointTextSelectedLocation = 2
            If IsTextShownOnWksp(PointTextSelectedLocation) Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= Name
            End If

            'Append size \ sched
            PointTextSelectedLocation = 4
            ShowID = IsTextShownOnWksp(PointTextSelectedLocation)
            PointTextSelectedLocation = 8
            ShowArea = IsTextShownOnWksp(PointTextSelectedLocation)
            If ShowID Or ShowArea Then
                If Not String.IsNullOrEmpty(LabelStr) Then
                    LabelStr &= ControlChars.NewLine
                End If
                LabelStr &= GetSizeSchedText(True, ShowID, ShowArea)
            End If
            pipelabel.Text = LabelStr
            GoPipe.AFTLabel = pipelabel

            'use new code to place the label really accurately
            If WSLabelDefaultLocation Then
                labelHeight = pipelabel.Height + LabelPad
                If mGoPipe.RealLink.PointsCount = 2 Then
                    LabelX = CSng(0.5 * (mvarX(1) + mvarX(mGoPipe.RealLink.PointsCount)) + LabelSpacing)
                    LabelY = CSng(0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) - labelHeight)
                Else
                    If mvarX(PointOnLine) < mvarX(1) Then
                        LabelX = mvarX(PointOnLine)
                        LabelY = mvarY(PointOnLine) - labelHeight
                    Else
                        LabelX = mvarX(PointOnLine) + LabelSpacing
                        LabelY = mvarY(PointOnLine) - labelHeight
                    End If
                End If
            End If

        End If
        'get color symbol map if necessary
        DisplayTexts = New List(Of ParameterCombination)
        AddCloseSymbol = False
        ColorMapEvalString = ""

        ' -1 means no colour-map layer. The ContainsKey check keeps Item from throwing for a layer
        ' that has no map info.
        LayerID = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID
        If LayerID > -1 AndAlso Workspace_Layers_Module.ColorMapInfoByLayer.ContainsKey(LayerID) Then
            Dim cmi As Graphics.ColorMapInfo = Workspace_Layers_Module.ColorMapInfoByLayer.Item(LayerID)
            If cmi.AddValueToWorkspace Then
                ' The colour map is looked up by PipeIndex, while the display texts below are
                ' keyed by Number.
                Dim NewLabells As String = cmi.GetEvaluatedValueStringForPipe(PipeIndex)
                If Not String.IsNullOrEmpty(NewLabells) Then
                    ColorMapEvalString &= NewLabells & ControlChars.NewLine
                End If
            End If
        End If

        'check for other display text
        Dim AllPipeLayerRows() As DataRow = WorkspaceLayersDS.Layer.Select("", "layersort asc")
        For Each LayerRow As Workspace_Layers_DS.LayerRow In AllPipeLayerRows
            LayerID = LayerRow.LayerID
            If LayerRow.LayerCategory = 0 And LayerRow.LayerVisible Then
                If DisplayTextSpecByLayer.ContainsKey(LayerID) Then
                    ' A layer that has no entry for this pipe number adds nothing.
                    If Not DisplayTextSpecByLayer.Item(LayerID).AppliedPipeTags.ContainsKey(Number) Then
                        Continue For
                    End If
                    Dim ObjDispText As ObjectDisplayText = DisplayTextSpecByLayer.Item(LayerID).AppliedPipeTags.Item(Number)
                    If DisplayTextSpecByLayer.Item(LayerID).ShowPipeSymbols Then
                        AddCloseSymbol = True
                    End If
                    For Each txt As String In ObjDispText.DisplayTexts
                        ' Each entry must be "group║id║text┴value". The first two fields must
                        ' convert with CInt, and anything after the second "┴" is ignored.
                        Dim ParamValueString() As String = txt.Split("┴"c)
                        Dim ParamString() As String = ParamValueString(0).Split("║"c)
                        Dim NewPC As New ParameterCombination(CInt(ParamString(0)), CInt(ParamString(1)), ParamString(2))
                        ' A combination already taken, by this or an earlier layer, is skipped, so
                        ' the first layer in sort order supplies its value.
                        If DisplayTexts.Contains(NewPC) Then
                            Continue For 'otherwise the label gets filled up with duplicate entries
                        End If
                        DisplayTexts.Add(NewPC)
                        Dim NewVal As String = ParamValueString(1)
                        ' Special pipe group ID 2 goes to the top. If several such values arrive,
                        ' the last one processed ends up first.
                        If NewPC.Group = ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial AndAlso NewPC.ID = 2 Then
                            'Bubble this to the top of the label
                            ColorMapEvalString = NewVal & ControlChars.NewLine & ColorMapEvalString
                        Else
                            ColorMapEvalString &= NewVal & ControlChars.NewLine
                        End If
                    Next
                    ObjDispText = Nothing
                End If
            End If
        Next

        ' Trim strips the newline left after the last value, and any leading one, but not blank
        ' lines in between.
        ColorMapEvalString = ColorMapEvalString.Trim(ControlChars.NewLine.ToCharArray)
        ' This replaces the "P<n> " text set above. The next call reads it at the ShowNameNum
        ' check before it is reset.
        LabelText = ColorMapEvalString & DebugIndexText

        'set the closed symbol based on workspace info for user use, for developer use print layer info if necessary
        If AddCloseSymbol Then
            'calling codes have to set the symbol font back AND
            'ensure that the elements being added to the symbol string have a corresponding font \ char mapped
            GoPipe.Label.SCLabelColor = WorkspacePref.ClosedJctColor
            ' A junction connector shows only "C". The closed, GSC and fitting symbols are not
            ' added.
            If isJctConnector Then
                GoPipe.Label.SCLabelText = "C"
            Else
                ' -1 is the integer form of True in VB.
                If WorkspacePref.UseClosedSymbols = -1 Then
                    If SpecialCondition = 1 Then
                        GoPipe.Label.SCLabelText = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    Else
                        GoPipe.Label.SCLabelText = ""
                    End If
                End If
                ' A symbol equal to a single space is not appended. The GSC symbols also need
                ' use-level GSC access.
                If WorkspacePref.GSCVariable <> " " And IsGSCVariable And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                    GoPipe.AFTLabel.SCLabelText &= WorkspacePref.GSCVariable.ToString.Trim
                End If
                If WorkspacePref.GSCGoal <> " " And IsGSCGoal And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                    GoPipe.Label.SCLabelText &= WorkspacePref.GSCGoal.ToString.Trim
                End If
                ' The fitting symbol is added at most once: when a loss string exists, or else
                ' when equivalent length is positive.
                If Not String.IsNullOrEmpty(PipeLossString) Then
                    GoPipe.Label.SCLabelText &= WorkspacePref.PipeFittingSymbol.ToString.Trim
                Else
                    If PipeTotalEquivLengthFeet > 0 Then
                        GoPipe.Label.SCLabelText &= WorkspacePref.PipeFittingSymbol.ToString.Trim
                    End If
                End If
            End If
        Else
            GoPipe.AFTLabel.SCLabelText = ""
        End If

        ' Views are redrawn so the new text, colour and position show at once.
        GoPipe.InvalidateViews()

    End Sub
    ''' <summary>
    ''' Reattaches each pipe end to the junction whose image contains PointStart or PointEnd. The
    ''' upstream end is passed to junctions as -Number and the downstream end as +Number. Returns
    ''' CInt(CleanupNeeded): -1 when cleanup is needed, 0 otherwise.
    ''' </summary>
    Friend Function SetConnectedJcts(Optional ByRef FastCheck As Boolean = True, Optional FromLoad As Boolean = False) As Integer

        'NOTE:  have to account for the big problem when the user loads a .mdb file and open the workspace first, then have the jct.
        'So, the above routine can't just check the upstream and downstream junctions in the input spec to see if they are connected to
        'the same JctNums in input spec.  Have to check if the jct i/p spec upstream and downstream is connected to pipe PointStart or PointEnd
        'on a point-by-point basis.

        Dim a As Integer
        Dim CleanupNeeded As Boolean

        ' The old junction indices are taken before the labels change, so a junction left behind
        ' can still be refreshed at the end.
        Dim UpOldJctIndex As Integer
        If UpstreamJctLabel > 0 Then
            UpOldJctIndex = Workspace_Mod.JctIndexFromTag(UpstreamJctLabel)
        End If
        Dim DownOldJctIndex As Integer
        If DownstreamJctLabel > 0 Then
            DownOldJctIndex = Workspace_Mod.JctIndexFromTag(DownstreamJctLabel)
        End If
        'Cleanup the old labels
        GoPipe.ToPort = Nothing
        GoPipe.FromPort = Nothing

        CleanupNeeded = False
        Dim UpJctTagClicked As Integer
        UpJctTagClicked = 0

        Dim jctIndex As Integer
        ' Fast path: the old upstream junction is kept, without a diagram pick, while its image
        ' still contains PointStart. With FastCheck False, the diagram is always searched.
        If UpstreamJctLabel > 0 And FastCheck Then
            jctIndex = UpOldJctIndex
            If jctIndex > 0 Then
                With JctObj(jctIndex)
                    If .GoJunction.Image.Bounds.Contains(PointStart) Then
                        'it is still a valid connection
                        UpJctTagClicked = .Number
                    Else
                        'This will be handled later in routine
                    End If
                End With
            End If
        End If
        Dim JctShape As GoObject
        Dim pickEnumUp As GoCollectionEnumerator
        If UpJctTagClicked = 0 Then 'no valid junction at jct input spec location
            'Get the objects at this point
            'pick up all objects
            Dim PickedObjects As GoCollection = CType(FORMWorkspace.DiagramWS.PickObjectsInRectangle(True, True, GoPipe.Bounds, CType(2, GoPickInRectangleStyle), Nothing, 100), GoCollection)
            Try
                pickEnumUp = PickedObjects.GetEnumerator
                While pickEnumUp.MoveNext
                    JctShape = pickEnumUp.Current
                    If TypeOf JctShape Is AFTView_Junction Then
                        If CType(JctShape, AFTView_Junction).Image.Bounds.Contains(PointStart) Then
                            UpJctTagClicked = CType(JctShape, AFTView_Junction).AFTJunction.Number
                            Exit While
                        End If
                    End If
                End While
            Finally
                pickEnumUp.Dispose()
            End Try
        End If
        If UpJctTagClicked > 0 Then
            jctIndex = Workspace_Mod.JctIndexFromTag(UpJctTagClicked)
            ' Only when PipeConnectedAt returns 0 is the pipe added here. A positive AddPipe
            ' result resets the found tag to 0, which detaches the upstream end below. A result of
            ' -1 flags cleanup.
            a = JctObj(jctIndex).PipeConnectedAt(mvarNumber)
            If a = 0 Then
                'OKKKKK, point start inhabits this location
                'see if jct is already connected to graphic link
                'First need to add rest of logic to remove old pipe from old jct and new pipe to new jct.  Is called from SetupJctViews() function.
                a = JctObj(jctIndex).AddPipe(-mvarNumber, -1, False, FromLoad)
                If a > 0 Then
                    UpJctTagClicked = 0 'Deletes lable copy
                ElseIf a = -1 Then
                    CleanupNeeded = True
                End If
            End If
        End If

        'UpJctTagClicked is now the PFD number that PointStart list is pointing at
        If UpstreamJctLabel <> UpJctTagClicked And UpstreamJctLabel > 0 Then

            'Remove pipe's tag from old upstream junction
            jctIndex = Workspace_Mod.JctIndexFromTag(UpstreamJctLabel)
            If jctIndex > 0 Then
                a = JctObj(jctIndex).RemovePipe(-mvarNumber)
                If a = -1 Then
                    CleanupNeeded = True
                End If
            End If
        ElseIf UpJctTagClicked = DownstreamJctLabel And UpJctTagClicked > 0 Then
            'Remove pipe's tag from old downstream junction
            jctIndex = Workspace_Mod.JctIndexFromTag(DownstreamJctLabel)
            If jctIndex > 0 Then
                a = JctObj(jctIndex).RemovePipe(mvarNumber)
                If a = -1 Then
                    CleanupNeeded = True
                End If
            End If
        End If

        ' The labels move to the new junction only when AddPipe does not return a positive value.
        ' A tag with no index clears the upstream end.
        If UpstreamJctLabel <> UpJctTagClicked And UpJctTagClicked > 0 Then
            jctIndex = Workspace_Mod.JctIndexFromTag(UpJctTagClicked)
            If jctIndex > 0 Then

                'Add pipe's tag to new upstream junction
                'Changed from Clicked to Temp since tempsolver model does not involve clicking process
                a = JctObj(jctIndex).AddPipe(-mvarNumber, -1, False, FromLoad)
                'call holds until dragging is completed
                If Not (a > 0) Then
                    UpstreamJctLabel = UpJctTagClicked
                    UpstreamJctIndex = jctIndex
                    If a = -1 Then
                        CleanupNeeded = True
                    End If
                End If
            Else
                'Removed the pipe from the removed upstream junction.
                UpstreamJctLabel = 0
                UpstreamJctIndex = 0
            End If
        ElseIf UpJctTagClicked = 0 Then
            'This is when a junction was removed by user
            UpstreamJctLabel = 0
            UpstreamJctIndex = 0
        ElseIf UpstreamJctLabel > 0 Then
            UpstreamJctIndex = Workspace_Mod.JctIndexFromTag(UpstreamJctLabel)
        End If

        Dim DownJctTagClicked As Integer
        DownJctTagClicked = 0
        If DownstreamJctLabel > 0 And FastCheck Then
            jctIndex = DownOldJctIndex
            If jctIndex > 0 Then
                With JctObj(jctIndex)
                    If .GoJunction.Image.Bounds.Contains(PointEnd) Then
                        'it is still a valid connection
                        DownJctTagClicked = .Number
                    Else
                        'This will be handled later in routine

                    End If
                End With
            End If
        End If

        Dim pickEnumDown As GoCollectionEnumerator
        If DownJctTagClicked = 0 Then
            'pick up all objects
            Dim PickedObjects As GoCollection = CType(FORMWorkspace.DiagramWS.PickObjectsInRectangle(True, True, GoPipe.Bounds, CType(2, GoPickInRectangleStyle), Nothing, 100), GoCollection)
            Try
                pickEnumDown = PickedObjects.GetEnumerator
                While pickEnumDown.MoveNext
                    JctShape = pickEnumDown.Current
                    If TypeOf JctShape Is AFTView_Junction Then
                        If CType(JctShape, AFTView_Junction).Image.Bounds.Contains(PointEnd) Then
                            DownJctTagClicked = CType(JctShape, AFTView_Junction).AFTJunction.Number
                            Exit While
                        End If
                    End If
                End While
            Finally
                pickEnumDown.Dispose()
            End Try
        End If

        ' Mirror of the upstream steps for PointEnd, using +Number.
        If DownJctTagClicked > 0 Then
            jctIndex = Workspace_Mod.JctIndexFromTag(DownJctTagClicked)
            a = JctObj(jctIndex).PipeConnectedAt(mvarNumber)
            If a = 0 Then
                'OKKKKK, point end inhabits this location
                'see if jct is already connected to graphic link
                'First need to add rest of logic to remove old pipe from old jct and new pipe to new jct.  Is called from SetupJctViews() function.
                a = JctObj(jctIndex).AddPipe(mvarNumber, -1, False, FromLoad)
                If a > 0 Then
                    DownJctTagClicked = 0 'Deletes lable copy
                ElseIf a = -1 Then
                    CleanupNeeded = True
                End If
            End If
        End If
        If DownstreamJctLabel <> DownJctTagClicked And DownstreamJctLabel > 0 Then
            jctIndex = Workspace_Mod.JctIndexFromTag(DownstreamJctLabel)
            If jctIndex > 0 Then

                'Remove pipe's tag from old downstream junction
                a = JctObj(jctIndex).RemovePipe(mvarNumber)
                If a = -1 Then
                    CleanupNeeded = True
                End If
            End If
        ElseIf DownJctTagClicked = UpstreamJctLabel And DownJctTagClicked > 0 Then
            'Remove pipe's tag from old upstream junction
            jctIndex = Workspace_Mod.JctIndexFromTag(UpstreamJctLabel)
            If jctIndex > 0 Then
                a = JctObj(jctIndex).RemovePipe(-mvarNumber)
                If a = -1 Then
                    CleanupNeeded = True
                End If
            End If
        End If

        If DownstreamJctLabel <> DownJctTagClicked And DownJctTagClicked > 0 Then
            jctIndex = Workspace_Mod.JctIndexFromTag(DownJctTagClicked)
            If jctIndex > 0 Then
                'Add pipe's tag to new downstream junction.  CHANGED FROM PREVIOUS SETTING to TEMPORIARY SETTING since will change as user Drag pipes around, and not sure if this is the final setting "and it practially really does not matter".  Really impacts on whether eq. length change prompt is asked or not when 2 pipes are interchanged.
                'Changed from Clicked to Temp since tempsolver model does not involve clicking process
                a = JctObj(jctIndex).AddPipe(mvarNumber, -1, False, FromLoad)
                'call holds until dragging is completed
                If Not (a > 0) Then
                    DownstreamJctLabel = DownJctTagClicked
                    DownstreamJctIndex = jctIndex
                    If a = -1 Then
                        CleanupNeeded = True
                    End If
                End If
            Else
                'Removed the pipe from the removed downstream junction.
                DownstreamJctLabel = 0
                DownstreamJctIndex = 0
            End If
        ElseIf DownJctTagClicked = 0 Then
            'This is when a junction was removed by user
            DownstreamJctLabel = 0
            DownstreamJctIndex = 0
        ElseIf DownstreamJctLabel > 0 Then
            DownstreamJctIndex = Workspace_Mod.JctIndexFromTag(DownstreamJctLabel)
        End If

        ' A closed junction at either end always requests cleanup.
        jctIndex = Workspace_Mod.JctIndexFromTag(UpstreamJctLabel)
        If jctIndex > 0 Then
            If Not String.IsNullOrEmpty(JctObj(jctIndex).JctClosedBy) Then
                CleanupNeeded = True
            End If
        End If
        jctIndex = Workspace_Mod.JctIndexFromTag(DownstreamJctLabel)
        If jctIndex > 0 Then
            If Not String.IsNullOrEmpty(JctObj(jctIndex).JctClosedBy) Then
                CleanupNeeded = True
            End If
        End If

        ' CInt(True) is -1, so the caller sees -1 or 0.
        SetConnectedJcts = CInt(CleanupNeeded)

        With GoPipe
            ' The current junction is refreshed, or the old one when the end is now free, so the
            ' junction left behind drops the pipe.
            If UpstreamJctIndex > 0 Then
                JctObj(UpstreamJctIndex).SetConnectedPipes(True, FromLoad)
            Else
                If UpOldJctIndex > 0 Then
                    JctObj(UpOldJctIndex).SetConnectedPipes(True, FromLoad)
                End If
            End If
            If DownstreamJctIndex > 0 Then
                JctObj(DownstreamJctIndex).SetConnectedPipes(True, FromLoad)
            Else
                If DownOldJctIndex > 0 Then
                    JctObj(DownOldJctIndex).SetConnectedPipes(True, FromLoad)
                End If
            End If
            'Change the pipe end point locations.
            If UpstreamJctIndex > 0 Then
                mvarX(1) = JctObj(UpstreamJctIndex).GoJunction.Center.X
                mvarY(1) = JctObj(UpstreamJctIndex).GoJunction.Center.Y
            End If
            If DownstreamJctIndex > 0 Then
                mvarX(GoPipe.RealLink.PointsCount) = JctObj(DownstreamJctIndex).GoJunction.Center.X
                mvarY(GoPipe.RealLink.PointsCount) = JctObj(DownstreamJctIndex).GoJunction.Center.Y
            End If
        End With

    End Function

    ''' <summary>
    ''' Derives mvarIDFeet from Geometry and the entered dimensions, copies the results to the
    ''' solver fields, and keeps the workspace min and max diameters current. Invalid units or a
    ''' non-positive value reset that dimension to 0 with units "None".
    ''' </summary>
    Private Sub IDChange()
        'This links pipe objectID to the design ID
        'Also assigns the value to a public variable for easy reference.

        'NOTE: older code handled diameter units change here, since can not change units without changing diameter, but this is not possible.

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim oldIDFeet As Single
        ' The old diameter is captured before recalculation for the min/max check at the end.
        oldIDFeet = CSng(mvarIDFeet)

        ' Width and height stay 0 for every geometry except 4, and the solver copies follow them.
        mvarDuctWidthFeet = 0
        mvarDuctHeightFeet = 0

        Dim DuctPerim As Single

        Select Case Geometry
            ' 0 and 3 take the entered diameter directly.
            Case Is = 0, 3
                If UnitsExist(mvarIDUnits) And mvarID > 0 Then
                    mvarIDFeet = Units_Mod.Convert_To_Feet(mvarIDUnits) * mvarID
                Else
                    mvarIDUnits = "None"
                    mvarIDFeet = 0
                    mvarArea = 0
                End If

            Case Is = 4


                If UnitsExist(mvarNonCylinderDimension1Units) And mvarNonCylinderDimension1 > 0 Then
                    mvarDuctWidthFeet = mvarNonCylinderDimension1 * Units_Mod.Convert_To_Feet(mvarNonCylinderDimension1Units)
                Else
                    mvarNonCylinderDimension1Units = "None"
                    mvarNonCylinderDimension1 = 0
                    mvarDuctWidthFeet = 0
                End If

                If UnitsExist(mvarNonCylinderDimension2Units) And mvarNonCylinderDimension2 > 0 Then
                    mvarDuctHeightFeet = mvarNonCylinderDimension2 * Units_Mod.Convert_To_Feet(mvarNonCylinderDimension2Units)
                Else
                    mvarNonCylinderDimension2Units = "None"
                    mvarNonCylinderDimension2 = 0
                    mvarDuctHeightFeet = 0
                End If

                ' Hydraulic diameter 4A/P of a rectangle. A 2 ft x 1 ft duct gives A = 2, P = 6
                ' and 1.333 ft.
                If mvarDuctWidthFeet > 0 And mvarDuctHeightFeet > 0 Then
                    mvarArea = mvarDuctWidthFeet * mvarDuctHeightFeet
                    DuctPerim = 2 * mvarDuctWidthFeet + 2 * mvarDuctHeightFeet
                    mvarIDFeet = 4 * mvarArea / DuctPerim
                Else
                    mvarIDFeet = 0
                    mvarArea = 0
                End If


            Case Is = 2

                ' Here dimension 1 is an area, hence the squared conversion, and dimension 2 is a
                ' perimeter.
                If UnitsExist(mvarNonCylinderDimension1Units) And mvarNonCylinderDimension1 > 0 Then
                    mvarArea = mvarNonCylinderDimension1 * Units_Mod.Convert_To_Feet_Squared(mvarNonCylinderDimension1Units)
                Else
                    mvarNonCylinderDimension1Units = "None"
                    mvarNonCylinderDimension1 = 0
                    mvarArea = 0
                End If
                If UnitsExist(mvarNonCylinderDimension2Units) And mvarNonCylinderDimension2 > 0 Then
                    DuctPerim = mvarNonCylinderDimension2 * Units_Mod.Convert_To_Feet(mvarNonCylinderDimension2Units)
                Else
                    mvarNonCylinderDimension2Units = "None"
                    mvarNonCylinderDimension2 = 0
                End If

                ' If the perimeter is invalid, DuctPerim stays 0 and the diameter becomes 0
                ' without dividing. Example: A = 0.5 ft² and P = 3 ft give 0.667 ft.
                If mvarArea > 0 And DuctPerim > 0 Then
                    mvarIDFeet = 4 * mvarArea / DuctPerim
                Else
                    mvarIDFeet = 0
                End If
                ' The derived diameter is written back into mvarID in IDUnits, so the displayed
                ' value matches.
                If UnitsExist(IDUnits) Then
                    mvarID = CSng(mvarIDFeet * Units_Mod.Convert_From_Feet(IDUnits))
                End If

        End Select

        ' The solver copies are narrowed to Single.
        mvarSolverIDFeet = CSng(mvarIDFeet)
        mvarSolverDuctWidthFeet = CSng(mvarDuctWidthFeet)
        mvarSolverDuctHeightFeet = CSng(mvarDuctHeightFeet)


        ' The min/max update is skipped while LoadFlag is set.
        If Not LoadFlag Then


            'The following handles the situation if dup pipes 1 and 2 have IDs 6 and 12 respectively.
            'Minimum is 6.  If ID is changed from 6 to 4, immediaty put '4' in workspaceprefs>workspacemindiameter.
            'Then when change ragain to 6 and click the '<<' selection button, the 2 is not added until
            'the pipe is made smaller after the workspaceprefs.workspacemindiameter be initialized. Same story for mindiameter.
            If oldIDFeet = WorkspacePref.MaxDiameter Or oldIDFeet = WorkspacePref.MinDiameter Then
                FindMaxMinDia()
            Else

                If mvarIDFeet > WorkspacePref.MaxDiameter Then
                    WorkspacePref.MaxDiameter = CSng(mvarIDFeet)
                End If
                If mvarIDFeet < WorkspacePref.MinDiameter Then
                    WorkspacePref.MinDiameter = CSng(mvarIDFeet)
                End If

            End If
        End If

    End Sub

End Class
