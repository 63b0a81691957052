' Keeps the workspace diagram's selection, keyboard shortcuts and toolbar in step with the model
' and the user preferences. Selections are tidied after edits, and key presses become select-all,
' undo/redo, copy/paste, animation and draw-style toggles, or one-unit nudges of annotations. The
' align buttons all funnel into AlignObjects with a junction, pipe or both filter. Other handlers
' drive the zoom text box and slider, the per-type icon dropdown, the toolbox default reloads and
' the pipe tool's drawing mode. The methods share state through DiagramWS, WorkspacePref,
' ToolboxData, FORMMDI and FORMMenus rather than through return values, so preferences are always
' changed before the view or icons are refreshed.
Partial Class Workspace_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Walks the diagram selection once. It snaps selected pipes to the grid and copies each
    ''' annotation's position, size and leader line onto its VRObject when one exists. It also
    ''' gathers labels and non-selectable annotations (with their lines) so they can be dropped from
    ''' the selection afterwards. Selection handles are then removed, and the two flags decide
    ''' whether the selection arrays and the status bar are refreshed. Any exception is swallowed,
    ''' so a failure part-way leaves the later steps undone.
    ''' </summary>
    Friend Sub UpdateSelectionCount(Optional ByVal UpdateStatusBar As Boolean = True, Optional UpdateSelections As Boolean = True)

        Try

            Dim NewSelection As New List(Of Northwoods.Go.GoObject)
            ' The enumerator is advanced by hand, once per counted item, so the loop count and the
            ' enumerator must stay in step; nothing inside the loop changes the selection for that
            ' reason.
            Dim iter As Northwoods.Go.GoCollectionEnumerator = DiagramWS.Selection.GetEnumerator()
            For sel As Integer = 0 To DiagramWS.Selection.Count - 1

                iter.MoveNext()
                ' Select Case True runs the first matching TypeOf branch, so an object whose type
                ' derives from an earlier case is handled by that earlier branch.
                Select Case True

                    ' Junctions and images are left selected and untouched.
                    Case TypeOf iter.Current Is AFTView_Junction
                        ' do nothing

                    Case TypeOf iter.Current Is AFTDiagramImage
                        ' do nothing

                    Case TypeOf iter.Current Is AFTView_Pipe
                        ' Pipes are snapped in place and stay in the selection.
                        CType(iter.Current, AFTView_Pipe).AFTSnapToGrid(DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)

                    Case TypeOf iter.Current Is AFTDiagramLabel
                        ' Labels are only collected here; they leave the selection after the walk,
                        ' so no label stays selected once this method finishes.
                        NewSelection.Add(iter.Current)

                    Case TypeOf iter.Current Is AFTView_Annotation
                        Dim ViewAnnotation As AFTView_Annotation = CType(iter.Current, AFTView_Annotation)

                        ' Only annotations that have a VRObject get their mirror updated; the
                        ' selection check below runs either way.
                        If ViewAnnotation.AFTAnnotation.VRObject Is Nothing Then
                        Else
                            ViewAnnotation.AFTAnnotation.VRObject.Location = ViewAnnotation.Location
                            ViewAnnotation.AFTAnnotation.VRObject.Size = ViewAnnotation.Size

                            ' update the line
                            ViewAnnotation.AFTAnnotation.VRObject.Line.Size = ViewAnnotation.Line.Size

                            ' The mirror line is rebuilt from the view line's first two points, so
                            ' the view line is read as a GoStroke with at least two points.
                            CType(ViewAnnotation.AFTAnnotation.VRObject.Line, Northwoods.Go.GoStroke).SetPoints(New PointF() {CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(0), CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(1)})
                            ViewAnnotation.AFTAnnotation.VRObject.Line.lockedalign = ViewAnnotation.Line.lockedalign
                        End If

                        ' An annotation that is not selectable is dropped from the selection
                        ' together with its leader line.
                        If ViewAnnotation.Selectable Then
                        Else
                            NewSelection.Add(ViewAnnotation)
                            NewSelection.Add(ViewAnnotation.Line)
                        End If

                    ' A selected leader line pushes its parent annotation's box onto the VRObject;
                    ' unlike the annotation branch, the mirror line gets location and size here
                    ' rather than end points.
                    Case TypeOf iter.Current Is AFTDiagramAnnotationLine
                        ' this occurs when we move the associated Annotation

                        Dim ViewAnnotation As AFTView_Annotation = CType(iter.Current, AFTDiagramAnnotationLine).parentAnnotation

                        If ViewAnnotation.AFTAnnotation.VRObject Is Nothing Then
                            ' The enumerator has already been advanced for this item, so skipping
                            ' keeps the index and the enumerator aligned.
                            Continue For
                        End If

                        ViewAnnotation.AFTAnnotation.VRObject.Location = ViewAnnotation.Location
                        ViewAnnotation.AFTAnnotation.VRObject.Size = ViewAnnotation.Size

                        ' update the line
                        ViewAnnotation.AFTAnnotation.VRObject.Line.Location = ViewAnnotation.Line.Location
                        ViewAnnotation.AFTAnnotation.VRObject.Line.Size = ViewAnnotation.Line.Size

                End Select

            Next

            ' Removal waits until the walk has finished, so the enumerator never sees the
            ' selection change under it.
            For Each item As Northwoods.Go.GoObject In NewSelection
                DiagramWS.Selection.Remove(item)
            Next

            DiagramWS.AFTRemoveSelectionHandles()

            If UpdateSelections Then
                ' The selection arrays are rebuilt only after the removals, so they reflect the
                ' trimmed selection.
                SelectionArraysUpdate(DiagramWS, 0)
            End If

            If UpdateStatusBar Then
                FORMMDI.UpdateStatusBarObjectInfo(False)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Ignores every key during prepaste. Ctrl shortcuts are checked first, then Alt shortcuts
    ''' outside EXE_Mode, then arrow keys that step the isometric point index while FirstDrag is
    ''' set, then arrow-key nudging of selected annotations. One arrow press can therefore both
    ''' change the point index and move annotations.
    ''' </summary>
    Friend Sub vw_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DiagramWS.KeyDown
        If WorkspaceMode() = workspaceModeEnum.workspaceModePrepaste Then Exit Sub

        If e.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    DiagramWS.SelectAll()
                ' Ctrl+Z and Ctrl+Y undo and redo as the Edit menu does (when it can), Ctrl+C copies and Ctrl+V pastes the selected objects
                Case Keys.Z
                    ' Undo and redo share MNU_EditUndo, with False for undo and True for redo.
                    ' They run only while the matching toolbar button is enabled, so the key and
                    ' the button always agree.
                    If Not ViewerVersion AndAlso FORMMDI.tb_Workspace_Undo.Enabled Then FORMMDI.MNU_EditUndo(False)
                Case Keys.Y
                    If Not ViewerVersion AndAlso FORMMDI.tb_Workspace_Redo.Enabled Then FORMMDI.MNU_EditUndo(True)
                Case Keys.C
                    If Not ViewerVersion Then FORMMDI.MNU_EditCopyObjects()
                Case Keys.V
                    If Not ViewerVersion Then FORMMDI.MNU_EditPaste()
            End Select
        End If

        If EXE_Mode Then
        Else
            If e.Alt And Not EXE_Mode Then
                Select Case e.KeyCode
                    Case Keys.Oem2
                        ' The animation timer's Enabled flag serves as the on/off state, so each
                        ' Alt+/ press flips it and forces a redraw.
                        If DiagramWS.TimerAnimate.Enabled Then
                            DiagramWS.AnimateEnabled(False)
                            DiagramWS.Invalidate()
                        Else
                            DiagramWS.AnimateEnabled(True)
                            DiagramWS.Invalidate()
                        End If
                    Case Keys.I
                        ' Peridically put this button in for reloading isometric files more conveniently
                        WorkspacePref.GridSizeIndex = 2
                        WorkspacePref.GridLineStyle = 1
                        WorkspacePref.ShowGrid = True
                        WorkspacePref.SnapToGrid = -1
                        SetShowGrid(True, True)
                        SetSnapToState(-1)
                        If DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric Then
                            DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.line
                            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Line
                        ElseIf DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Orthogonal Then
                            DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric
                            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Isometric
                        ElseIf DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.line Then
                            DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Orthogonal
                            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal
                        End If
                        ' View settings are reapplied after WorkspacePref has changed so the
                        ' diagram picks up the new grid and draw mode.
                        UpdateViewSettings(WorkspacePref, DiagramWS, Nothing, True)
                        DiagramWS.Invalidate()
                End Select
            End If
        End If


        If FirstDrag Then
            ' While FirstDrag is set, Down/Left lower the isometric point index by one and
            ' Up/Right raise it by one.
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Then
                ' lower the point index by 1
                ChangeISOPointIndex(-1)
            End If

            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Right Then
                ChangeISOPointIndex(1)
            End If
        End If

        ' move all of the objects with the arrow keys; by 1 pixel at a time
        If DiagramWS.Selection.Count > 0 Then
            If e.KeyCode = System.Windows.Forms.Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
                ' One-unit offsets chosen from the arrow key; exactly one of xip and yip becomes
                ' nonzero.
                Dim xip As Integer = 0
                Dim yip As Integer = 0
                Select Case e.KeyCode
                    Case Keys.Up
                        yip = -1
                    Case Keys.Down
                        yip = 1
                    Case Keys.Left
                        xip = -1
                    Case Keys.Right
                        xip = 1
                End Select

                Dim ViewAnnotation As AFTView_Annotation
                ' Only AFTView_Annotation items are moved by this loop; other selected objects
                ' keep their place.
                For Each item As Northwoods.Go.GoObject In DiagramWS.Selection

                    If TypeOf item Is AFTView_Annotation Then
                        ViewAnnotation = CType(item, AFTView_Annotation)

                        ' An annotation is skipped when its box or either line end would go below
                        ' zero on the moving axis. For example, an annotation at X=0 stays put on
                        ' a Left press while the other selected annotations still move.
                        If ViewAnnotation.Position.X + xip < 0 Or ViewAnnotation.Position.Y + yip < 0 Or CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(0).X + xip < 0 Or CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(1).X + xip < 0 Or CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(0).Y + yip < 0 Or CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(1).Y + yip < 0 Then


                            Continue For
                        End If

                        ViewAnnotation.Position = New PointF(ViewAnnotation.Position.X + xip, ViewAnnotation.Position.Y + yip)

                        ' When this condition holds, both line end points shift by the same offset
                        ' as the box; otherwise only the box moves and the line stays where it
                        ' was.
                        If ViewAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Line Or ViewAnnotation.Line IsNot Nothing AndAlso DiagramWS.Selection.Contains(ViewAnnotation.Line) Or Not ViewAnnotation.Line.Visible Then
                            CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).SetPoint(0, New PointF(CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(0).X + xip, CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(0).Y + yip))
                            CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).SetPoint(1, New PointF(CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(1).X + xip, CType(ViewAnnotation.Line, Northwoods.Go.GoStroke).GetPoint(1).Y + yip))
                        End If

                    End If


                Next

                ' One redraw after all the moves rather than one per object.
                DiagramWS.Invalidate()
            End If



        End If
    End Sub

    Friend Sub vw_SelectionFinished(sender As Object, e As System.EventArgs) Handles DiagramWS.SelectionFinished
    End Sub

    Friend Sub vw_SelectionMoved(sender As Object, e As System.EventArgs) Handles DiagramWS.SelectionMoved
        ' Closes the undo transaction for the drag under the name "Move Selection". The print area
        ' is then recomputed for the new layout. The release that follows (vw_MouseUp) takes up the
        ' moved objects.
        SelectionMoved = True
        DiagramWS.FinishTransaction("Move Selection")
        DiagramWS.ResetPrintArea()
    End Sub


    Friend Sub TextBox1_Keydown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' Enter (key code 13) applies the typed zoom. "%" is stripped and the number is made
        ' positive and whole, then used as a percentage; for example, "150%" gives DocScale 1.5.
        ' Text that is not numeric leaves the scale unchanged, but the box is still cleared and
        ' the popup hidden.
        If e.KeyCode = 13 Then
            txtZoom.Text = txtZoom.Text.Replace("%", "")
            If IsNumeric(txtZoom.Text) Then
                ' CInt rounds, so "-80" becomes 80 and "12.6" becomes 13 before scaling.
                txtZoom.Text = Math.Abs(CInt(txtZoom.Text))
                DiagramWS.DocScale = CInt(txtZoom.Text) * 0.01 ' input is %
            End If

            txtZoom.Text = ""
            FORMMenus.ts_Popup.Visible = False
            ' The toolbar zoom text is rebuilt from the actual DocScale, so it shows the applied
            ' zoom even when the input was rejected.
            FORMMenus.TB_ZOOMWS.Text = CInt(DiagramWS.DocScale * 100) & "%"
            FORMMenus.Refresh()

        End If
    End Sub

    Friend Sub tb_P_SelectAll_Click(sender As Object, e As System.EventArgs)
        DiagramWS.SelectAll()
    End Sub

    ''' <summary>
    ''' The align handlers are thin wrappers; the All, J and P prefixes select both object types,
    ''' junctions only or pipes only for AlignObjects.
    ''' </summary>
    Friend Sub AllAlignLeft(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeBoth, AlignObjectsEnum.Lefts, DiagramWS)
    End Sub

    Friend Sub AllAlignRight(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeBoth, AlignObjectsEnum.Rights, DiagramWS)
    End Sub

    Friend Sub AllAlignCenter(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeBoth, AlignObjectsEnum.Centers, DiagramWS)
    End Sub

    Friend Sub AllAlignTop(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeBoth, AlignObjectsEnum.Tops, DiagramWS)
    End Sub

    Friend Sub AllAlignBottom(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeBoth, AlignObjectsEnum.Bottoms, DiagramWS)
    End Sub

    Friend Sub AllAlignmiddle(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeBoth, AlignObjectsEnum.Middles, DiagramWS)
    End Sub

    ''' <summary>
    ''' Junction-only alignment; pipes in the selection are left as they are.
    ''' </summary>
    Friend Sub JAlignLeft(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeJct, AlignObjectsEnum.Lefts, DiagramWS)
    End Sub

    Friend Sub JAlignRight(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeJct, AlignObjectsEnum.Rights, DiagramWS)
    End Sub

    Friend Sub JAlignCenter(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeJct, AlignObjectsEnum.Centers, DiagramWS)
    End Sub

    Friend Sub JAlignTop(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeJct, AlignObjectsEnum.Tops, DiagramWS)
    End Sub

    Friend Sub JAlignBottom(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeJct, AlignObjectsEnum.Bottoms, DiagramWS)
    End Sub

    Friend Sub JAlignmiddle(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypeJct, AlignObjectsEnum.Middles, DiagramWS)
    End Sub

    ''' <summary>
    ''' Pipe-only alignment; junctions in the selection are left as they are.
    ''' </summary>
    Friend Sub PAlignLeft(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypePipe, AlignObjectsEnum.Lefts, DiagramWS)
    End Sub

    Friend Sub PAlignRight(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypePipe, AlignObjectsEnum.Rights, DiagramWS)
    End Sub

    Friend Sub PAlignCenter(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypePipe, AlignObjectsEnum.Centers, DiagramWS)
    End Sub

    Friend Sub PAlignTop(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypePipe, AlignObjectsEnum.Tops, DiagramWS)
    End Sub

    Friend Sub PAlignBottom(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypePipe, AlignObjectsEnum.Bottoms, DiagramWS)
    End Sub

    Friend Sub PAlignmiddle(sender As Object, e As System.EventArgs)
        AlignObjects(objtypesEnum.objtypePipe, AlignObjectsEnum.Middles, DiagramWS)
    End Sub

    Friend Sub tb_P_Delete_Click(sender As Object, e As System.EventArgs)
        ' The viewer build cannot change items.
        If ViewerVersion Then Exit Sub
        ' The default button is No, so pressing Enter in the prompt does not delete anything.
        If ShowMessage("Do you want to delete all of the selected objects?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2, Nothing, 0) = System.Windows.Forms.DialogResult.Yes Then
            ' The selected pipes and junctions leave the model (and the undo list keeps them)
            WorkspaceDelete(True, False, UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcDelete, False, True, False)
            ' delete everything that is selected
            For i As Integer = 0 To DiagramWS.Selection.Count - 1
                ' The loop bound is fixed when the loop starts, and each pass removes whatever is
                ' currently Last in the selection from the document.
                DiagramWS.Document.Remove(DiagramWS.Selection.Last)
            Next

        End If
    End Sub
    Friend Sub tb_P_Duplicate_Click(sender As Object, e As System.EventArgs)
        FORMMDI.MNU_EditDuplicate()
    End Sub
    Friend Sub tsbShortcuts_MouseEnter(sender As Object, e As System.EventArgs)
        ttShow("", 10)
    End Sub

    Friend Sub mnuLoadShapeFile_Click(sender As Object, e As System.EventArgs)

        Try
            Dim OpenFileDialog1 As New OpenFileDialog()

            ' The dialog opens in an "shp" folder on the user's desktop, filtered to .shp files by
            ' default.
            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop & "\shp"
            OpenFileDialog1.Filter = "Shape files (*.shp)|*.shp|All files (*.*)|*.*"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            End If


        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    Friend Sub ClearWorkspaceToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' A new model is created first, then the diagram's contents are cleared.
        CodeBase.FORMMDI.MNU_FileNew()
        DiagramWS.AFTClear()
    End Sub

    Friend Sub mnu_AlternateIconsToolStripMenuItem()

        ' Toggles between the transparent and classic junction icon styles, keeping the menu check
        ' ticked only for transparent, then redraws the junction images in the new style.
        If WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleTransparent Then
            WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleClassic
            FORMMenus.AlternateIconsToolStripMenuItem.Checked = False

        Else
            WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleTransparent
            FORMMenus.AlternateIconsToolStripMenuItem.Checked = True

        End If

        UpdateJctImages()

    End Sub

    Private Sub tbZoom_LostFocus(sender As Object, e As System.EventArgs)
        tbZoom.Visible = False
    End Sub

    Private Sub tbZoom_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        tbZoom.Visible = False
    End Sub

    ''' <summary>
    ''' The slider value is a percentage; for example, 75 gives DocScale 0.75, and the toolbar text
    ''' echoes it as "75%".
    ''' </summary>
    Private Sub tbZoom_Scroll(sender As Object, e As System.EventArgs)
        DiagramWS.DocScale = tbZoom.Value * 0.01
        FORMMenus.TB_ZOOMWS.Text = CInt(DiagramWS.DocScale * 100) & "%"
    End Sub

    Private Sub pnlToolbar_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' A press in the top 25 pixels of the panel counts as a press on its title area.
        If e.Y < 25 Then
            onTitle = True
        End If

    End Sub

    ''' <summary>
    ''' Builds a CustomizeIcon_Form seeded with the ToolboxData defaults for the button's junction
    ''' type. The form is embedded in a ToolStripControlHost sized to it and shown in a dropdown to
    ''' the right of ToolStrip1, level with the button. controlHost and dropDown are form fields, so
    ''' each call replaces the previous ones.
    ''' </summary>
    Friend Sub ChangeDefaultIcon(tb As ToolStripButton, loc As Point)

        Dim icondialog As New CustomizeIcon_Form

        icondialog.Tag = "ShowColors"

        ' tb.Tag holds the junction type and is used as the ToolboxData index.
        icondialog.IconJctType = tb.Tag
        icondialog.IconRotation = ToolboxData(tb.Tag).UserDefaultRotation

        icondialog.IconIdx = ToolboxData(tb.Tag).UserDefaultIcon
        icondialog.IconColor = ToolboxData(tb.Tag).UserDefaultColor
        icondialog.tbColor.Color = ToolboxData(tb.Tag).UserDefaultColor

        icondialog.LoadIcons()

        ' A Form must stop being top-level before WinForms lets it be hosted inside another
        ' control.
        icondialog.TopLevel = False
        icondialog.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        icondialog.tsButton = tb


        controlHost = New ToolStripControlHost(icondialog)
        controlHost.Margin = Padding.Empty
        controlHost.Padding = Padding.Empty
        ' AutoSize is turned off so the host keeps exactly the embedded form's size.
        controlHost.AutoSize = False
        controlHost.Width = icondialog.Width
        controlHost.Height = icondialog.Height
        dropDown = New ToolStripDropDown
        AddHandler dropDown.Closing, AddressOf Dropdownclose
        dropDown.Items.Add(controlHost)

        TooltipTools.HideToolTipHTML()

        Dim ToolTipText As String = tb.ToolTipText
        ' The button's tooltip text is blanked while the dropdown opens, so no tooltip appears
        ' over it, and is restored right after.
        tb.ToolTipText = ""
        dropDown.Show(ToolStrip1.PointToScreen(New Point(ToolStrip1.Right + 2, tb.Bounds.Top))) ' dest and source
        tb.ToolTipText = ToolTipText
        icondialog.Show()
        icondialog.Focus()  ' lost focus didn't work, so I needed to do this to get the On Lost Focus to Work
        icondialog.Activate() ' this is the magic to make lost focus work w/ the UI

    End Sub
    Sub Dropdownclose(o As Object, e As ToolStripDropDownClosingEventArgs)

    End Sub

    ''' <summary>
    ''' Regenerates the image of every junction from 1 to MaxJctIndex whose IconIndex is -1, using
    ''' the toolbox default icon for its type. The junction's own label colour and rotation win when
    ''' set; an empty colour or a negative rotation falls back to the type default, so -1 uses the
    ''' default rotation and 90 is kept. Junctions with any other IconIndex are untouched. In
    ''' EXE_Mode, errors are resumed so one failing junction does not stop the loop.
    ''' </summary>
    Public Sub UpdateWorkspaceJunctionIcons()
        Dim scnjct As JunctionCommon
        Dim pIdx As Integer
        Dim bColor As Color
        Dim iRD As Integer


        If EXE_Mode Then
            On Error Resume Next
        End If

        For pIdx = 1 To MaxJctIndex

            scnjct = JctObj(pIdx)

            If scnjct.IconIndex = -1 Then
                bColor = scnjct.WSLabelColor
                If bColor.IsEmpty Then
                    bColor = ToolboxData(scnjct.JctType).UserDefaultColor
                End If
                iRD = scnjct.IconRotation
                If iRD < 0 Then
                    iRD = ToolboxData(scnjct.JctType).UserDefaultRotation
                End If
                scnjct.GoJunction.Image.Image = GetJunctionIcon(scnjct.JctType, ToolboxData(scnjct.JctType).UserDefaultIcon, iRD, bColor, False)
            End If

            scnjct = Nothing

        Next pIdx


    End Sub

    ''' <summary>
    ''' Copies each toolbox image's Tag into ToolboxData.Position for junction types valid in this
    ''' application; a Tag of zero or less leaves the stored position as it is. Types that are not
    ''' valid are given position 0.
    ''' </summary>
    Private Sub TransferToolboxData(ByVal ConnectDB As Boolean)
        Dim pIdx As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        For pIdx = JunctionTypeEnum.jctoption To JunctionTypeEnum.JUNCTION_LAST
            If IsJctTypeValidForApp(pIdx) Then
                If IMG_Toolbox(pIdx).Tag > 0 Then
                    ToolboxData(pIdx).Position = IMG_Toolbox(pIdx).Tag
                End If
            Else
                ToolboxData(pIdx).Position = 0
            End If

        Next pIdx

    End Sub

    Private Sub ToolStrip1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' Only a right-click opens the toolbar context menu, at the cursor.
        If e.Button = MouseButtons.Right Then
            cmToolbar.Show(Cursor.Position)
        End If
    End Sub

    Private Sub SetAsDefaultToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' The icons are written to the INI file and read back, so memory matches what was saved;
        ' then the toolbox is rearranged and existing junction icons are refreshed.
        If ShowMessage("Do you want to save the current Icons as the default?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2, Nothing, 0) = System.Windows.Forms.DialogResult.Yes Then
            Write_INI_ToolboxPreferences()
            Read_INI_ToolboxPref(0)
            ArrangeWorkspaceToolbox()
            UpdateWorkspaceJunctionIcons()
        End If
    End Sub

    Private Sub FathomDefaultsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            ' Loads the built-in toolbox defaults with no colour override, then rearranges the
            ' toolbox and refreshes both workspace junction icons and junction images.
            LoadToolboxPrefDefaults(Color.Empty)
            ArrangeWorkspaceToolbox()
            UpdateWorkspaceJunctionIcons()
            UpdateJctImages()
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    Private Sub UserDefaultsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            ' Reloads the saved user defaults; unlike the built-in defaults path, UpdateJctImages
            ' is not called here.
            Read_INI_ToolboxPref(0)
            ArrangeWorkspaceToolbox()
            UpdateWorkspaceJunctionIcons()
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    Private Sub ToolboxPipe_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' The form is made active before any gate, so even the viewer build activates it.
        FORMMDI.SetActiveForm(Me)

        If ViewerVersion Then Exit Sub

        ' The gates are checked in order and the first one that fails resets the workspace mode to
        ' none; only the demo and read-only gates show a message.
        If OKToAddNewPipe() = False Then
            WorkspaceMode = workspaceModeEnum.workspaceModeNone
        ElseIf DemoType = 3 Then
            msg = "Cannot add pipes or junctions in Demo Option 3. You may only open one of the 81 Example and Verification files provided."
            ShowMessage(msg, 0, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button1, Nothing, 0)
            WorkspaceMode = workspaceModeEnum.workspaceModeNone
        ElseIf DemoType = 4 Then
            msg = "Users cannot add pipes or junctions in the " & RENVEVIAAppName & ". However, you may contact your local sales representative to request a full-evaluation license, or explore Example and Verification files which feature other types of systems."
            ShowMessage(msg, 0, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button1, Nothing, 0)
            WorkspaceMode = workspaceModeEnum.workspaceModeNone
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag Then
            msg = "Pipes cannot be added in a read-only scenario."
            ShowMessage(msg, 0, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button1, Nothing, 0)
            WorkspaceMode = workspaceModeEnum.workspaceModeNone
        Else    ' all ok to add objects
            ' A single click clears the mode and the selection, then toggles: if the pipe tool is
            ' already checked the mode goes to none, with Ctrl held it draws multiple pipes,
            ' otherwise it draws a single pipe. Any further click goes straight to multiple-pipe
            ' mode.
            If e.Clicks = 1 Then
                setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
                DiagramWS.Selection.Clear()
                If ToolboxPipe.Checked Then
                    WorkspaceMode = workspaceModeEnum.workspaceModeNone
                Else
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultiplePipe
                    Else
                        WorkspaceMode = workspaceModeEnum.workspaceModeDrawSinglePipe
                    End If
                End If
            Else
                WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultiplePipe
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecks all 29 junction toolbox buttons, 01 to 29, so no junction tool appears selected.
    ''' </summary>
    Private Sub clearJctCheck()
        IMGToolbox01.Checked = False
        IMGToolbox02.Checked = False
        IMGToolbox03.Checked = False
        IMGToolbox04.Checked = False
        IMGToolbox05.Checked = False
        IMGToolbox06.Checked = False
        IMGToolbox07.Checked = False
        IMGToolbox08.Checked = False
        IMGToolbox09.Checked = False
        IMGToolbox10.Checked = False
        IMGToolbox11.Checked = False
        IMGToolbox12.Checked = False
        IMGToolbox13.Checked = False
        IMGToolbox14.Checked = False
        IMGToolbox15.Checked = False
        IMGToolbox16.Checked = False
        IMGToolbox17.Checked = False
        IMGToolbox18.Checked = False
        IMGToolbox19.Checked = False
        IMGToolbox20.Checked = False
        IMGToolbox21.Checked = False
        IMGToolbox22.Checked = False
        IMGToolbox23.Checked = False
        IMGToolbox24.Checked = False
        IMGToolbox25.Checked = False
        IMGToolbox26.Checked = False
        IMGToolbox27.Checked = False
        IMGToolbox28.Checked = False
        IMGToolbox29.Checked = False

    End Sub


End Class
