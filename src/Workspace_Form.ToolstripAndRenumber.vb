' Handles the workspace form's toolbar clicks, zoom and mouse-wheel behavior, and
' click-to-renumber on the renumber diagram pane. A click on that pane picks a pipe, junction,
' image or label near the cursor and resolves it to a pipe or junction index. RenumberPipe or
' RenumberJct then reads the next number and increment from the Renumberer form, finds a free tag
' or swaps with the object holding it, logs each change through AddTagChange, and writes the
' following number back to the form. Depending on the selected option, RenumberPipe can go on to
' call RenumberJct for the pipe's upstream or downstream junction. RenumberFlag stays true for the
' whole click and is cleared after the layers are reapplied.
Option Compare Text

Imports System.ComponentModel
Imports Northwoods.Go

Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form

#Region "Toolstrip Click Procedures"

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  ToolBox Item.Click <br></br>
    ''' Calls:  nothing
    ''' </remarks>
    Private Sub setJctCheck(ByVal jctType As JunctionTypeEnum)

        ' Checks the one toolbox image button that matches the junction type, and leaves the
        ' buttons alone for any type without a case. Button numbers do not follow the enum order
        ' here: AIR_VALVE uses button 25, and SEPARATOR_JCT resumes at 26.
        Select Case jctType
            Case JunctionTypeEnum.AIR_VALVE
                Me.IMGToolbox25.Checked = True
            Case JunctionTypeEnum.BRANCH
                Me.IMGToolbox01.Checked = True
            Case JunctionTypeEnum.TANK
                Me.IMGToolbox02.Checked = True
            Case JunctionTypeEnum.FLOW_KNOWN
                Me.IMGToolbox03.Checked = True
            Case JunctionTypeEnum.PRESSURE_KNOWN
                Me.IMGToolbox04.Checked = True
            Case JunctionTypeEnum.AREA_CHANGE
                Me.IMGToolbox05.Checked = True
            Case JunctionTypeEnum.ELBOW
                Me.IMGToolbox06.Checked = True
            Case JunctionTypeEnum.TEE_AND_WYE
                Me.IMGToolbox07.Checked = True
            Case JunctionTypeEnum.VALVE
                Me.IMGToolbox08.Checked = True
            Case JunctionTypeEnum.CONTROL_VALVE
                Me.IMGToolbox09.Checked = True
            Case JunctionTypeEnum.CHECK_VALVE
                Me.IMGToolbox10.Checked = True
            Case JunctionTypeEnum.DEAD_END
                Me.IMGToolbox11.Checked = True
            Case JunctionTypeEnum.ORIFICE
                Me.IMGToolbox12.Checked = True
            Case JunctionTypeEnum.VENTURI
                Me.IMGToolbox13.Checked = True
            Case JunctionTypeEnum.SCREEN_LOSS
                Me.IMGToolbox14.Checked = True
            Case JunctionTypeEnum.HEAT_EXCH
                Me.IMGToolbox15.Checked = True
            Case JunctionTypeEnum.SPRAY
                Me.IMGToolbox16.Checked = True
            Case JunctionTypeEnum.PUMP
                Me.IMGToolbox17.Checked = True
            Case JunctionTypeEnum.JET_PUMP
                Me.IMGToolbox18.Checked = True
            Case JunctionTypeEnum.VOLUME_BALANCE
                Me.IMGToolbox19.Checked = True
            Case JunctionTypeEnum.GENCOMP
                Me.IMGToolbox20.Checked = True
            Case JunctionTypeEnum.RELIEF_VALVE
                Me.IMGToolbox21.Checked = True
            Case JunctionTypeEnum.GAS_ACCUMULATOR
                Me.IMGToolbox22.Checked = True
            Case JunctionTypeEnum.LIQUID_ACCUMULATOR
                Me.IMGToolbox23.Checked = True
            Case JunctionTypeEnum.SURGE_TANK
                Me.IMGToolbox24.Checked = True
            Case JunctionTypeEnum.SEPARATOR_JCT
                Me.IMGToolbox26.Checked = True
            Case JunctionTypeEnum.THREE_WAY_VALVE
                Me.IMGToolbox27.Checked = True
            Case JunctionTypeEnum.WEIR
                Me.IMGToolbox28.Checked = True
            Case JunctionTypeEnum.TURBINE
                Me.IMGToolbox29.Checked = True
        End Select

    End Sub

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  ToolboxAnnotation.Click <br></br>
    ''' 
    ''' Calls:  SetActiveForm
    ''' </remarks>
    Private Sub ToolboxAnnotation_Click(ByVal sender As Object,
            ByVal e As EventArgs)

        ' The demo build with the annotation restriction refuses the request and resets
        ' WorkspaceMode to none, so no annotation mode stays pending.
        If DemoType = demoTypeEnum.demoTypeWithAnnotation Then
            msg = "Users cannot add annotations in the " & AFTAppName & ". However, you may contact your local sales representative to request a full-evaluation license, or explore Example and Verification files which feature other types of systems."
            Common_Mod.ShowMessage(msg, Nothing, MessageBoxIcon.Warning,
                                   Me)
            WorkspaceMode = workspaceModeEnum.workspaceModeNone
        ElseIf ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag <> ComponentData.ReadOnlyEnum.notReadOnly Then
            ' Any read-only flag other than notReadOnly blocks annotations and gets the same
            ' reset.
            msg =
                "Annotations cannot be added in a read-only scenario."
            Common_Mod.ShowMessage(msg, Nothing, MessageBoxIcon.Warning,
                                   Me)
            WorkspaceMode = workspaceModeEnum.workspaceModeNone
        Else
            ' This form is made the active MDI child before the annotation menu opens.
            GlobalDeclarations.FORMMDI.SetActiveForm(Me)
            Dim btn As ToolStripButton = CType(sender, ToolStripButton)
            ' The menu opens directly under the clicked button, because its Y is the button's top
            ' edge plus its height.
            ContextMenuStrip1.Show(Me.ToolStrip1, New Point(btn.Bounds.X, btn.Bounds.Y + btn.Bounds.Height))
        End If
    End Sub

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  Form_Load <br></br>
    '''  
    ''' Calls:  nothing
    ''' </remarks>
    Public Sub SetToolstripStyle()

    End Sub

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  Various tool strip button clicks <br></br>
    '''  
    ''' Calls:  nothing
    ''' </remarks>
    Public Sub setWorkspaceMode(ByVal mode As workspaceModeEnum)
        ' Pan works as a toggle: asking for pan while already panning restores the default tool
        ' and the Point button, and sets the mode to none.
        Select Case mode
            Case workspaceModeEnum.workspaceModePan
                If WorkspaceMode = workspaceModeEnum.workspaceModePan Then
                    DiagramWS.Tool.Stop()
                    DiagramWS.Tool = DiagramWS.DefaultTool
                    DiagramWS.Tool.Start()
                    FORMMenus.tsbPan.Checked = False
                    FORMMenus.tsbPoint.Checked = True
                    WorkspaceMode = workspaceModeEnum.workspaceModeNone
                Else
                    DiagramWS.Tool = New AFTPan(DiagramWS)
                    DiagramWS.Tool.Start()
                    FORMMenus.tsbPan.Checked = True
                    FORMMenus.tsbPoint.Checked = False
                    WorkspaceMode = workspaceModeEnum.workspaceModePan
                End If
            ' Prepaste restores the default tool but leaves the Pan and Point buttons as they are,
            ' and records the prepaste mode.
            Case workspaceModeEnum.workspaceModePrepaste
                DiagramWS.Tool.Stop()
                DiagramWS.Tool = DiagramWS.DefaultTool
                DiagramWS.Tool.Start()
                WorkspaceMode = GlobalDeclarations.workspaceModeEnum.workspaceModePrepaste
            ' Any other requested mode goes back to the default tool with Point checked, and the
            ' mode is recorded as none whatever value was passed.
            Case Else
                DiagramWS.Tool.Stop()
                DiagramWS.Tool = DiagramWS.DefaultTool
                DiagramWS.Tool.Start()
                FORMMenus.tsbPan.Checked = False
                FORMMenus.tsbPoint.Checked = True
                WorkspaceMode = workspaceModeEnum.workspaceModeNone
        End Select
    End Sub
    ''' <summary>
    ''' A value of -1 marks the index as unset, and the first change jumps it to 2^30 whatever the
    ''' direction. Later calls step it by direction, which is +1 or -1 from the wheel handler.
    ''' </summary>
    Public Sub ChangeISOPointIndex(ByVal direction As Integer)
        If ISOPointIndex = -1 Then
            ISOPointIndex = 2 ^ 30
        Else
            ISOPointIndex += direction
        End If
    End Sub
    Private Sub DiagramWS_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramWS.MouseWheel

        ' DisableMouseWheel turns off both wheel behaviors, zooming and ISO-point cycling.
        If DisableMouseWheel Then Exit Sub

        ' FirstDrag selects the behavior. When it is false the wheel zooms the workspace, and when
        ' it is true the wheel cycles the ISO point index instead.
        If Not FirstDrag Then
            '-- This wheels the workspace in and out as before.

            If e.Button = MouseButtons.None Then
                Dim evt As GoInputEventArgs = DiagramWS.LastInput
                Dim pos As PointF = DiagramWS.DocPosition   ' define these first
                Dim scale As Single = DiagramWS.DocScale
                ' The scale changes by Delta/2400 for each wheel event. With a standard notch of
                ' 120 the factor is 1 + 120/2400 = 1.05, so the view zooms in 5%, and a notch of
                ' -120 gives 0.95. The result is capped at 2 and floored at 1e-8.
                scale *= 1 + (evt.Delta / 2400)
                If scale > 2 Then scale = 2
                If scale < 0.00000001 Then scale = 0.00000001
                DiagramWS.DocScale = scale
                ' The zoom keeps the document point under the cursor fixed. The old position and
                ' the event's DocPoint are read before the scale changes. After the change, the
                ' cursor's view point maps to a new doc point, and the position shifts by the
                ' difference. For example, if the cursor was over doc (100,50) and maps to (95,48)
                ' after scaling, the position moves by (5,2).
                Dim offset As PointF = DiagramWS.ConvertViewToDoc(evt.ViewPoint)   ' then change scale
                DiagramWS.DocPosition = New PointF(pos.X + evt.DocPoint.X - offset.X,
                    pos.Y + evt.DocPoint.Y - offset.Y)   ' then change position based on delta
            End If
        Else
            '-- This cycles through the ISO points on a junction.

            If e.Delta > 0 Then
                ChangeISOPointIndex(1)
            Else
                ChangeISOPointIndex(-1)
            End If
            ' Repaints the workspace so the newly indexed ISO point is drawn.
            DiagramWS.Invalidate()
        End If
    End Sub
    Private Sub SetAllJunctionColorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetAllJunctionColorsToolStripMenuItem.Click
        Dim colordialog1 As New ColorDialog
        colordialog1.FullOpen = True
        ' Cancelling the dialog changes nothing. On OK the chosen color is loaded for all toolbox
        ' junctions, and then the toolbox layout, the junction icons on the workspace and the
        ' junction images are refreshed in that order.
        If colordialog1.ShowDialog() = DialogResult.OK Then
            ComponentData.LoadToolboxColors(colordialog1.Color)
            ArrangeWorkspaceToolbox()
            UpdateWorkspaceJunctionIcons()
            UpdateJctImages()
        End If

    End Sub
    Private Sub cmToolbar_Opening(sender As Object, e As CancelEventArgs)
        ' The color item and its separator are shown only for icon styles other than classic, so
        ' classic icons offer no color choice.
        If ComponentData.WorkspacePref.JctIconStyle = ComponentData.JctIconStyleEnum.jcticonstyleClassic Then
            SetAllJunctionColorsToolStripMenuItem.Visible = False
            tbsepColor.Visible = False
        Else
            SetAllJunctionColorsToolStripMenuItem.Visible = True
            tbsepColor.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the icon rotation dialog modally, centered on screen. Old is passed in as LoadOld
    ''' before the dialog is shown.
    ''' </summary>
    Friend Sub IconRotations(ByVal Old As Boolean)

        Dim form_iconrotateset As New IconRotateSet_Form
        form_iconrotateset.StartPosition = FormStartPosition.CenterScreen
        form_iconrotateset.LoadOld = Old
        form_iconrotateset.ShowDialog()

    End Sub


    Private Sub tb_ZoomFit_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_ZoomFit.ItemClick
        FORMMenus.DoZoom("Fit", DiagramWS)
    End Sub
    Private Sub tb_ZoomGlobalTrack_ValueChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_ZoomGlobalTrack.EditValueChanged
        ' The zoom is applied only while tb_ZoomGlobalTrackEnable is true, so code can set the
        ' trackbar value without zooming. SmallChange is 10 above 20 and 1 at 20 or below.
        If tb_ZoomGlobalTrackEnable Then FORMMenus.DoZoom(tb_ZoomGlobalTrack.EditValue.ToString, DiagramWS)

        If tb_ZoomGlobalTrack.EditValue > 20 Then
            RepositoryItemZoomTrackBar1.SmallChange = 10
        ElseIf tb_ZoomGlobalTrack.EditValue <= 20 And tb_ZoomGlobalTrack.EditValue >= 10 Then
            RepositoryItemZoomTrackBar1.SmallChange = 1
        ElseIf tb_ZoomGlobalTrack.EditValue < 10 Then
            RepositoryItemZoomTrackBar1.SmallChange = 1
        End If


    End Sub
    Private Sub RepositoryItemZoomTrackBar1_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositoryItemZoomTrackBar1.ButtonPressed
        ' Snaps the trackbar value down to a multiple of the current SmallChange. For example, 37
        ' with SmallChange 10 becomes 37 - 7 = 30. Setting EditValue raises the value-changed
        ' handler again.
        tb_ZoomGlobalTrack.EditValue -= tb_ZoomGlobalTrack.EditValue Mod RepositoryItemZoomTrackBar1.SmallChange
    End Sub
    Private Sub tb_Zoom100_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_Zoom100.ItemClick
        FORMMenus.DoZoom("100", DiagramWS)
    End Sub


#End Region

#Region "Renumber Workspace"

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  DiagramRenumber.MouseUp event <br></br>
    '''  
    ''' Calls:  nothing 
    ''' </remarks>
    Private Sub DiagramRenumber_MouseUp(ByVal sender As Object,
            ByVal e As MouseEventArgs) Handles DiagramRenumber.MouseUp
        ' Collapses the overview rectangle to zero size after each mouse release on the renumber
        ' pane.
        DiagramRenumber.OverviewRect.Size = New Size(0, 0)
    End Sub

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  DiagramRenumber.Click event <br></br>
    '''  
    ''' Calls:  RenumberJct, RenumberPipe 
    ''' </remarks>
    Private Sub DiagramRenumber_Click(ByVal sender As Object,
            ByVal e As EventArgs) Handles DiagramRenumber.Click

        Const MAX_PICK_OBJECTS As Integer = 10

        Dim Pipe As AFTView_Pipe
        Dim pickX As Single, pickY As Single
        Dim PickPoint As PointF
        Dim PickRect As RectangleF
        Dim PickedObject As GoObject = Nothing
        Dim PickedView As GoObject = Nothing
        Dim PickObj1, PickObj2, PickObj3 As GoObject
        Dim PickedGoJct As AFTView_Junction = Nothing
        Dim DrawSelectedFlag As Boolean
        Dim PipeNumber, JctNumber As Integer
        Dim IntegerFound As Boolean
        Dim ObjectsFound As GoCollection
        Dim LabelSelect As Boolean

        pickX = DiagramRenumber.LastInput.DocPoint.X
        pickY = DiagramRenumber.LastInput.DocPoint.Y
        PickPoint = New PointF(pickX, pickY)
        ' The pick box reaches 4 units on every side of the click. At most MAX_PICK_OBJECTS
        ' objects are collected.
        PickRect = New RectangleF(New PointF(pickX - 4, pickY - 4), New SizeF(8, 8))
        ' The search runs on the document that DiagramRenumber observes, using the pick box built
        ' just above.
        ObjectsFound = DiagramRenumber.Observed.PickObjectsInRectangle(True, True, PickRect, GoPickInRectangleStyle.IntersectsBounds, Nothing, MAX_PICK_OBJECTS)

        LabelSelect = False
        ' LabelSelect is true in option 0, which is junction renumbering, since option 0 is the
        ' only case that reaches RenumberJct below.
        If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) = 0 Then LabelSelect = True

        PickObj1 = Nothing
        PickObj2 = Nothing
        PickObj3 = Nothing
        ' Each of the three slots keeps only the last matching object found. A pipe counts only if
        ' its drawn path crosses the pick box, not merely its bounds.
        For Each PickedObject In ObjectsFound
            If TypeOf PickedObject Is AFTView_Pipe Then
                Pipe = CType(PickedObject, AFTView_Pipe)
                If Pipe.PipeIntersectsRectangle(PickRect) Then
                    PickObj2 = PickedObject
                End If
            ElseIf TypeOf PickedObject Is AFTView_Junction Or TypeOf PickedObject Is AFTDiagramImage Then
                PickObj3 = PickedObject
            ElseIf TypeOf PickedObject Is AFTDiagramLabel Then
                PickObj1 = PickedObject
            End If
        Next

        ' Sets priority among overlapping hits. In junction mode a junction or image replaces a
        ' label, and in pipe mode a pipe replaces it; otherwise the label is kept. For example, a
        ' click that hits both a pipe and a junction picks the junction in option 0 and the pipe
        ' in any other option.
        If PickObj3 Is Nothing Then

        ElseIf LabelSelect Then
            PickObj1 = PickObj3
        End If
        If PickObj2 Is Nothing Then

        ElseIf Not LabelSelect Then
            PickObj1 = PickObj2
        End If

        DrawSelectedFlag = False
        IntegerFound = False
        RenumberFlag = True

        ' Select Case True tests each TypeOf in order, and the first match wins. Images resolve to
        ' their junction and real links to their pipe through Parent, while labels resolve through
        ' ParentObj. Junction hits set IntegerFound and pipe hits set DrawSelectedFlag.
        Select Case True
            Case TypeOf PickObj1 Is AFTView_Pipe
                PipeNumber = CType(PickObj1, AFTView_Pipe).AFTPipe.PipeIndex
                DrawSelectedFlag = True
            Case TypeOf PickObj1 Is AFTDiagramPipeRealLink
                PipeNumber = CType(PickObj1.Parent, AFTView_Pipe).AFTPipe.PipeIndex
                DrawSelectedFlag = True
            Case TypeOf PickObj1 Is AFTView_Junction
                JctNumber = CType(PickObj1, AFTView_Junction).AFTJunction.JctIndex
                IntegerFound = True
            Case TypeOf PickObj1 Is AFTDiagramImage
                JctNumber = CType(PickObj1.Parent, AFTView_Junction).AFTJunction.JctIndex
                IntegerFound = True
            Case TypeOf PickObj1 Is AFTDiagramLabel
                If TypeOf CType(PickObj1, AFTDiagramLabel).ParentObj Is AFTView_Junction Then
                    JctNumber = CType(CType(PickObj1, AFTDiagramLabel).ParentObj, AFTView_Junction).AFTJunction.JctIndex
                    IntegerFound = True
                ElseIf TypeOf CType(PickObj1, AFTDiagramLabel).ParentObj Is AFTView_Pipe Then
                    PipeNumber = CType(CType(PickObj1, AFTDiagramLabel).ParentObj, AFTView_Pipe).AFTPipe.PipeIndex
                    DrawSelectedFlag = True
                End If
        End Select

        ' A junction is renumbered only in option 0 and a pipe only in options above 0. A hit of
        ' the other kind, or no hit at all, changes no numbers.
        If IntegerFound Then
            If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) = 0 Then
                ClearOutputWindows(False, True, False, False, False)
                RenumberJct(JctNumber)
            End If
        Else
            If DrawSelectedFlag Then
                If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) > 0 Then
                    ClearOutputWindows(False, False, False, True, False)
                    RenumberPipe(PipeNumber)
                End If
            End If
        End If

        ' Layers are reapplied after every click, whether or not anything was renumbered, and only
        ' then is RenumberFlag cleared.
        ApplyCurrentLayersToWorkspace()
        RenumberFlag = False
    End Sub

    Private Sub RenumberPipe(ByRef PipeIndex As Integer)

        Dim tempPipeTag, tempPipeIndex As Integer
        Dim TagChanged As Boolean
        Dim tempJctTag, tempJctNumber, tempJctIndex As Integer
        Dim IntegerTestFlag As Boolean
        Dim NoConflictRequired As Boolean

        TagChanged = False

        ' The candidate tag starts from the Next Number text box.
        tempPipeTag = CInt(CommonNumbers.CLong(FORMMDI.Renumberer.TXT_NextNumber.Text, False))

        ' An index of zero or less means no pipe was resolved, so nothing changes and Next Number
        ' is left as it is.
        If PipeIndex <= 0 Then
            Exit Sub
        End If

        ' The pipe already has the target number. In options 2 and above it is accepted as is, so
        ' the search loop is skipped and the linked junction renumbering below still runs.
        ' Otherwise only Next Number advances. For example, with Next Number 5 and increment 1, a
        ' pipe already numbered 5 leaves Next Number at 6.
        If PipeObj(PipeIndex).Number = tempPipeTag Then
            If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) >= 2 Then
                TagChanged = True
            Else
                tempPipeTag += CommonNumbers.CLong(FORMMDI.Renumberer.TXT_RenumberIncrement.Text, False)
                ' Wraps the tag into 1 to 99999 for both positive and negative increments. For
                ' example, 99999 + 1 becomes 1, and 1 - 1 = 0 becomes 99999.
                If tempPipeTag > 99999 Then
                    tempPipeTag = 1
                ElseIf tempPipeTag <= 0 Then
                    tempPipeTag = 99999
                End If
                FORMMDI.Renumberer.TXT_NextNumber.Text = CommonStrings.ToSTR(tempPipeTag)
                Exit Sub
            End If
        End If

        ' In option 0 of the conflicts setting, a tag already held by another pipe may be taken by
        ' swapping numbers with that pipe.
        If GetOption(CType(FORMMDI.Renumberer.FRM_NumberConflicts, Object)) = 0 Then
            NoConflictRequired = True
        Else
            NoConflictRequired = False
        End If

        ' Each pass tests one candidate tag. A tag held by a pipe here is swapped if swapping is
        ' allowed and the tag is not used in a parent scenario. A tag that no pipe here holds but
        ' that is in the tag register is skipped. Any other tag is free and is taken.
        Do While TagChanged = False

            tempPipeIndex = PipeIndexFromTag(tempPipeTag)

            If tempPipeIndex > 0 Then
                ' The holder is parked at 100000, which lies outside the 1 to 99999 wrap range, so
                ' it cannot clash with any tag the loop hands out. The picked pipe's old number is
                ' saved in tempJctNumber for the swap back.
                If NoConflictRequired And Not ComponentData.PipeTagRegister.IsTagUsedInAParentScenario(tempPipeTag) Then
                    tempJctNumber = PipeObj(PipeIndex).Number

                    FORMMDI.Renumberer.AddTagChange(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe,
                        PipeObj(tempPipeIndex).Number, 100000) 'register the tag change
                    PipeObj(tempPipeIndex).Number = 100000
                    tempJctTag = PipeObj(tempPipeIndex).SetConnectedJcts(True)
                    TagChanged = True
                Else
                    TagChanged = False
                End If

            Else
                IntegerTestFlag = False
                ' A non-negative register index means the tag is recorded in the register even
                ' though no pipe in this scenario holds it, so the loop moves on to the next tag.
                If ComponentData.PipeTagRegister.GetTagRegIndex(tempPipeTag) >= 0 Then

                    TagChanged = False

                Else
                    TagChanged = True
                End If
            End If

            ' The picked pipe takes the new tag first, and then a swapped pipe takes the picked
            ' pipe's old number. Each step is logged as from and to. For example, picking pipe 7
            ' when tag 3 is held elsewhere logs 3 to 100000, then 7 to 3, then 100000 to 7.
            If TagChanged Then
                FORMMDI.Renumberer.AddTagChange(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe,
                    PipeObj(PipeIndex).Number, tempPipeTag) 'register the tag change
                PipeObj(PipeIndex).Number = tempPipeTag
                tempJctTag = PipeObj(PipeIndex).SetConnectedJcts(True)
                PipeObj(PipeIndex).UpdateLabel(True)
                If tempPipeIndex > 0 Then
                    FORMMDI.Renumberer.AddTagChange(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe,
                        100000, tempJctNumber) 'register the tag change
                    PipeObj(tempPipeIndex).Number = tempJctNumber
                    tempJctTag = PipeObj(tempPipeIndex).SetConnectedJcts(True)
                    PipeObj(tempPipeIndex).UpdateLabel(True)
                End If
            End If

            ' A rejected candidate advances by the increment with the same wrap, and the loop
            ' tries again.
            If Not TagChanged Then
                tempPipeTag += CommonNumbers.CLong(FORMMDI.Renumberer.TXT_RenumberIncrement.Text, False)
                If tempPipeTag > 99999 Then
                    tempPipeTag = 1
                ElseIf tempPipeTag <= 0 Then
                    tempPipeTag = 99999
                End If
            End If

        Loop

        ' In options 2 and 3, Next Number is set to the tag just used before RenumberJct reads it,
        ' so the linked junction gets the same number as the pipe. For example, pipe 12 leaves its
        ' upstream junction numbered 12. tempJctTag is reused to hold a junction index here.
        If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) >= 2 Then
            FORMMDI.Renumberer.TXT_NextNumber.Text = CommonStrings.ToSTR(tempPipeTag)
            If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) = 2 Then
                tempJctTag = PipeObj(PipeIndex).UpstreamJctIndex
                RenumberJct(tempJctTag)
            ElseIf GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) = 3 Then
                tempJctTag = PipeObj(PipeIndex).DownstreamJctIndex
                RenumberJct(tempJctTag)
            End If

        End If

        ' The final advance works from the pipe's tag and overwrites whatever RenumberJct left, so
        ' Next Number becomes 13 in the example above.
        tempPipeTag += CommonNumbers.CLong(FORMMDI.Renumberer.TXT_RenumberIncrement.Text, False)
        If tempPipeTag > 99999 Then
            tempPipeTag = 1
        ElseIf tempPipeTag <= 0 Then
            tempPipeTag = 99999
        End If

        FORMMDI.Renumberer.TXT_NextNumber.Text = CommonStrings.ToSTR(tempPipeTag)

    End Sub

    ''' <summary>
    ''' Follows the same search, swap and wrap rules as RenumberPipe, applied to junction tags. It
    ''' also updates the end labels of pipes attached to tees and three-way valves.
    ''' </summary>
    Private Sub RenumberJct(ByRef JctIndex As Integer)

        Dim tempJctTag, tempJct, tempJctIndex As Integer
        Dim tempImageIndex, tempPipeIndex, tempPipeNumber As Integer
        Dim TagChanged As Boolean
        Dim tempPipeTag As Integer
        Dim IntegerTestFlag As Boolean
        Dim NoConflictRequired As Boolean
        Dim pipePos As Integer

        TagChanged = False

        tempJctTag = CInt(CommonNumbers.CLong(FORMMDI.Renumberer.TXT_NextNumber.Text, False))

        If JctIndex <= 0 Then
            Exit Sub
        End If

        ' A junction that already has the target number is left as it is. Next Number advances
        ' only in option 0, because in the linked options RenumberPipe advances it afterwards.
        If JctObj(JctIndex).Number = tempJctTag Then
            If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) = 0 Then
                tempJctTag += CommonNumbers.CLong(FORMMDI.Renumberer.TXT_RenumberIncrement.Text, False)
                If tempJctTag > 99999 Then
                    tempJctTag = 1
                ElseIf tempJctTag <= 0 Then
                    tempJctTag = 99999
                End If
                FORMMDI.Renumberer.TXT_NextNumber.Text = CommonStrings.ToSTR(tempJctTag)
            End If
            Exit Sub
        End If


        If GetOption(CType(FORMMDI.Renumberer.FRM_NumberConflicts, Object)) = 0 Then
            NoConflictRequired = True
        Else
            NoConflictRequired = False
        End If

        Do While TagChanged = False
            tempJctIndex = JctIndexFromTag(tempJctTag)
            If tempJctIndex > 0 Then
                ' Swapping parks the holder at 100000, outside the 1 to 99999 range, and keeps the
                ' picked junction's old number in tempJct for the swap back.
                If NoConflictRequired And Not ComponentData.JctTagRegister.IsTagUsedInAParentScenario(tempJctTag) Then
                    tempJct = JctObj(JctIndex).Number

                    FORMMDI.Renumberer.AddTagChange(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct,
                        JctObj(tempJctIndex).Number, 100000) 'register the tag change
                    JctObj(tempJctIndex).Number = 100000
                    tempPipeIndex = JctObj(tempJctIndex).SetConnectedPipes(True)
                    TagChanged = True
                Else
                    TagChanged = False
                End If
            Else
                IntegerTestFlag = False
                ' A tag that is in the register but not held by any junction here is skipped, as
                ' in the pipe routine.
                If ComponentData.JctTagRegister.GetTagRegIndex(tempJctTag) >= 0 Then
                    TagChanged = False
                Else
                    TagChanged = True
                End If
            End If

            If TagChanged Then
                FORMMDI.Renumberer.AddTagChange(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct,
                    JctObj(JctIndex).Number, tempJctTag) 'register the tag change
                JctObj(JctIndex).Number = tempJctTag
                tempImageIndex = JctObj(JctIndex).ImageIndex
                tempPipeIndex = JctObj(JctIndex).SetConnectedPipes(True)

                ' Tees and three-way valves check up to three connected pipe slots, and a zero
                ' slot is empty. The sign of the stored number selects which end label of the pipe
                ' gets the new tag: positive sets the downstream junction label and negative sets
                ' the upstream one.
                If JctObj(JctIndex).JctType = JunctionTypeEnum.TEE_AND_WYE Or JctObj(JctIndex).JctType = JunctionTypeEnum.THREE_WAY_VALVE Then
                    pipePos = 1
                    Do While pipePos <= 3
                        tempPipeNumber = JctObj(JctIndex).PipeNumber(pipePos)
                        If tempPipeNumber <> 0 Then
                            tempPipeIndex = PipeIndexFromTag(tempPipeNumber)

                            If tempPipeNumber > 0 Then
                                PipeObj(tempPipeIndex).DownstreamJctLabel = tempJctTag
                            Else
                                PipeObj(tempPipeIndex).UpstreamJctLabel = tempJctTag
                            End If
                        End If
                        pipePos += 1
                    Loop
                End If

                JctObj(JctIndex).UpdateJctLabel(True)
                ' Refreshes the junction's label on the diagram after its label text is updated.
                Workspace_Mod.UpdateObjectLabel(JctObj(JctIndex).GoJunction)
                ' The swapped junction takes the picked junction's old number, with the same
                ' logging order and label refresh.
                If tempJctIndex > 0 Then
                    FORMMDI.Renumberer.AddTagChange(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct,
                        100000, tempJct) 'register the tag change
                    JctObj(tempJctIndex).Number = tempJct
                    tempImageIndex = JctObj(tempJctIndex).ImageIndex
                    tempPipeIndex = JctObj(tempJctIndex).SetConnectedPipes(True)
                    JctObj(tempJctIndex).UpdateJctLabel(True)
                    Workspace_Mod.UpdateObjectLabel(JctObj(tempJctIndex).GoJunction)
                End If
            End If

            If Not TagChanged Then
                tempJctTag += CommonNumbers.CLong(FORMMDI.Renumberer.TXT_RenumberIncrement.Text, False)
                If tempJctTag > 99999 Then
                    tempJctTag = 1
                ElseIf tempJctTag <= 0 Then
                    tempJctTag = 99999
                End If
            End If

        Loop
        ' Only standalone junction renumbering, option 0, advances Next Number here. In the linked
        ' pipe options RenumberPipe advances it.
        If GetOption(CType(FORMMDI.Renumberer.FRM_ObjectRenumber, Object)) = 0 Then
            tempJctTag += CommonNumbers.CLong(FORMMDI.Renumberer.TXT_RenumberIncrement.Text, False)
            If tempJctTag > 99999 Then
                tempJctTag = 1
            ElseIf tempJctTag <= 0 Then
                tempJctTag = 99999
            End If
            FORMMDI.Renumberer.TXT_NextNumber.Text = CommonStrings.ToSTR(tempJctTag)
        End If

    End Sub
#End Region

#Region "Common Event Procedures"

    ''' <exclude/>
    ''' <remarks>
    ''' Callers:  Various events <br></br>
    '''  
    ''' Calls:  nothing
    ''' </remarks>
    Private Sub SetRenumberCursor(ByVal value As Boolean)

        '-- Since the renumber pane is an overview pane, it does not suffer the problem that
        'the workspace pane does and it does not need a special cursor. Instead use a default
        'event routine to set the cursor.

        DiagramRenumber.Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Entering, hovering and moving over the renumber pane all reset its cursor to the default.
    ''' </summary>
    Private Sub DiagramRenumber_MouseEnter(sender As Object, e As EventArgs) Handles DiagramRenumber.MouseEnter
        SetRenumberCursor(False)
    End Sub

    Private Sub DiagramRenumber_MouseHover(sender As Object, e As EventArgs) Handles DiagramRenumber.MouseHover
        SetRenumberCursor(False)
    End Sub

    Private Sub DiagramRenumber_MouseMove(sender As Object, e As MouseEventArgs) Handles DiagramRenumber.MouseMove
        SetRenumberCursor(False)
    End Sub

    Private Sub pnlDiagram_Resize(sender As Object, e As System.EventArgs) Handles pnlDiagram.Resize
        ' Rechecks the workspace bounds whenever the diagram panel is resized.
        DiagramWS.AFTCheckBounds()
    End Sub
End Class
