' Hosts the event handlers and mode state for a report form built around the Go diagram DiagramVR.
' The VisualReportMode property is the central switch: setting it updates the pan, point and
' annotation toolbar checks, and swaps the diagram's tool between an AFTPan tool and the diagram's
' default tool. The mouse-down routine hit-tests annotations and records an anchor point that
' AnnotationDragDrop later measures against. The DiagramVR mouse-up handler opens the annotation
' dialog in annotate mode, copies the selected annotation's geometry back to its stored
' annotation, resets the mode, and writes label and text positions back. AnnotationObject carries
' the current annotation index between these steps, with 0 meaning none.
Option Strict Off
Option Explicit On
Imports Northwoods.Go
Partial Friend Class VisualReport_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Frees the native icon handle made by Bitmap.GetHicon in Form_Load, since Icon.FromHandle
    ''' does not take ownership of it.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Friend Sub ClearAnnotationIndex()
        ' Zero is the "no annotation" value: mouse-down tests for it, and AnnotationDragDrop moves
        ' only when the index is above 0.
        AnnotationObject = 0
    End Sub

    ''' <summary>
    ''' The setter enables or disables six toolbar items (legend, fonts, font increase and decrease,
    ''' copy, zoom header) together with the flag, so they follow whether content exists; the getter
    ''' only returns the stored flag.
    ''' </summary>
    Friend Property ContentExists() As Boolean
        Get
            ContentExists = mvarContentExists
        End Get
        Set(ByVal value As Boolean)
            FORMMenus.TB_VR_LEGEND.Enabled = value
            FORMMenus.TB_VR_FONTS.Enabled = value
            FORMMenus.TB_VR_FONT_INC.Enabled = value
            FORMMenus.TB_VR_FONT_DEC.Enabled = value
            FORMMenus.tb_VR_Copy.Enabled = value
            FORMMenus.TB_ZOOMHEADER_VR.Enabled = value
            mvarContentExists = value
        End Set
    End Property

    ''' <summary>
    ''' The setter first clears pan and checks point, then branches. Annotate checks both annotation
    ''' buttons and leaves the diagram tool as it is. Pan installs and starts a new AFTPan tool and
    ''' checks pan. Any other value stops the current tool and restarts DefaultTool, so setting None
    ''' or GroupDrag always drops an active pan.
    ''' </summary>
    Friend Property VisualReportMode() As visualReportModeEnum
        Get
            VisualReportMode = mvarVisualReportMode
        End Get
        Set(ByVal Value As visualReportModeEnum)
            mvarVisualReportMode = Value
            FORMMenus.tsbPanVR.Checked = False
            FORMMenus.tsbPointVR.Checked = True
            If Value = visualReportModeEnum.visualreportModeAnnotate Then
                FORMMenus.tb_VR_Create_Annotation.Checked = True
                FORMMenus.tb_Edit_CreateAnnotation.Checked = True
            Else
                FORMMenus.tb_VR_Create_Annotation.Checked = False
                FORMMenus.tb_Edit_CreateAnnotation.Checked = False
                If Value = visualReportModeEnum.visualreportModePan Then
                    DiagramVR.Tool = New AFTPan(DiagramVR)
                    DiagramVR.Tool.Start()
                    FORMMenus.tsbPanVR.Checked = True
                    FORMMenus.tsbPointVR.Checked = False
                Else
                    DiagramVR.Tool.Stop()
                    DiagramVR.Tool = DiagramVR.DefaultTool
                    DiagramVR.Tool.Start()
                    FORMMenus.tsbPanVR.Checked = False
                    FORMMenus.tsbPointVR.Checked = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resets the form's state to defaults. Setting VisualReportMode runs its setter, which touches
    ''' FORMMenus and DiagramVR.Tool, so both must already exist when this runs.
    ''' </summary>
    Private Sub Form_Initialize_Renamed()

        Zoom = 1
        ReadyToUpdate = False
        ContentExists = False
        MarginLeft = -1
        MarginRight = -1
        MarginTop = -1
        MarginBottom = -1
        FitToPage = 0
        AllBW = 0
        PrintBWIcons = 0
        Graphics.VisualOutput.CurrentVRImage = -1
        MaxImageControlIndex = 0
        PrintBackgroundPicture = 0
        PrintGrid = 0
        EscapeKeyPressed = False
        VisualReportMode = visualReportModeEnum.visualreportModeNone
        mvarAnnotationCreationEnabled = False

    End Sub

    Private Sub Form_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' Modifier flags sit above the low 16 key-code bits, so integer division keeps only them:
        ' Ctrl (&H20000) gives 2, Shift (&H10000) gives 1, Alt (&H40000) gives 4, and Ctrl+Shift
        ' gives 3.
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        Dim Result As Object
        ' In EXE_Mode, runtime errors in this handler are skipped instead of raised.
        If EXE_Mode Then On Error Resume Next

        ' Escape closes a visible magnifier and stops there. If no magnifier form exists, Escape
        ' also exits here, so EscapeKeyPressed is not set in that case.
        If eventArgs.KeyCode = Keys.Escape Then
            If FormMagnifierVR Is Nothing Then Exit Sub
            If FormMagnifierVR.MagnifierVisible Then
                MagnifierShowOrHide()
                Exit Sub
            End If
        End If

        ' A key press in this form makes it the active content when another primary window is
        ' active.
        If Not FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
            FORMMDI.ActiveContentChanged(Me)
        End If

        Dim ValidateFont As Boolean

        If ValidateFont Then
            KeyCode = 0
            Shift = 0
        End If

        ' Ctrl shortcuts: plus and minus zoom by one step, Home fits, 0 on either keypad sets 100,
        ' and the arrows scroll one line. Only the Right and Down scrolls are followed by
        ' AFTCheckBounds.
        If eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Add Then
            FORMMenus.DoZoom(1, DiagramVR)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Subtract Then
            FORMMenus.DoZoom(-1, DiagramVR)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Home Then
            FORMMenus.DoZoom("Fit", DiagramVR)
        ElseIf eventArgs.Control AndAlso (eventArgs.KeyCode = Keys.NumPad0 Or eventArgs.KeyCode = Keys.D0) Then
            FORMMenus.DoZoom("100", DiagramVR)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Left Then
            DiagramVR.ScrollLine(-1, 0)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Right Then
            DiagramVR.ScrollLine(1, 0)
            DiagramVR.AFTCheckBounds()
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Up Then
            DiagramVR.ScrollLine(0, -1)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Down Then
            DiagramVR.ScrollLine(0, 1)
            DiagramVR.AFTCheckBounds()
        Else
            ' Keys without Ctrl fall through to this Select. Escape only raises a flag, which the
            ' next mouse-down consumes by resetting the mode to None.
            Select Case KeyCode
                Case Keys.Enter
                    Exit Sub
                Case Keys.Escape
                    EscapeKeyPressed = True
                Case Keys.F10
                    If EXE_Mode Then
                        Dim strFile As String
                        ' In EXE_Mode, F10 reloads the toolbar combos and the last-files list, but
                        ' only when this file exists.
                        strFile = CommonFiles.BuildFilePath("DEVELOPERIMPULSE.TB", 1, 0)
                        If CommonFiles.FileExists(strFile) Then
                            FORMMDI.SetupAllToolbarCombos()
                            Read_INI_LastFiles()
                            Cursor.Current = Cursors.Default
                        End If
                    End If
            End Select
        End If
    End Sub

    Friend Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        SetFonts(Me)

        ' The toolbar image is copied to a bitmap, turned into a native icon handle and then
        ' wrapped.
        Using Bmp As New Bitmap(FORMMenus.tb_Window_VisualReport.Image)
            Dim hIcon As IntPtr = Bmp.GetHicon()
            Using TmpIcon As Icon = Icon.FromHandle(hIcon)
                ' The clone keeps the form's icon independent of TmpIcon, which is disposed at End
                ' Using, and of the handle destroyed just after.
                Me.Icon = CType(TmpIcon.Clone(), Icon)
            End Using
            ' DestroyIcon is a Windows call; Mono has no user32 to take it.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
        End Using

        AddToolBar(Me.StandaloneBarDockControl1, FORMMenus.tsb_Visual_Report)

        Me.Tag = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
        SetupBarManager()
        AftPanel1.BringToFront()
    End Sub
    ''' <summary>
    ''' Rebuilds the image list in the order play, record, stop, pause. Items that pick images by
    ''' index rely on this order. Each bar link is then refreshed so it redraws with the new images.
    ''' </summary>
    Private Sub SetupBarManager()

        ImageList1.Images.Clear()
        ImageList1.Images.Add(My.Resources.aft16_animationPlay)
        ImageList1.Images.Add(My.Resources.aft16_animationRecord)
        ImageList1.Images.Add(My.Resources.aft16_animationStop)
        ImageList1.Images.Add(My.Resources.aft16_animationPause)

        BarManager1.Images = ImageList1

        For i As Integer = 0 To barAnimate.ItemLinks.Count - 1
            barAnimate.ItemLinks(i).Refresh()
        Next
    End Sub

    Private Sub Form_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.LostFocus

        ' Leaving focus resets the mode to None, which also restores the default diagram tool
        ' through the property setter.
        VisualReportMode = visualReportModeEnum.visualreportModeNone

        FORMMDI.tsb_Visual_Report.Visible = False
        ' Str adds a leading space to positive numbers, so a version of 10 is appended as " 10",
        ' which separates it from the app name.
        LBL_Directions.Text = "In AFT " & GetAppNameFromNumber(GetAppNumber("")) & Str(GetAppVersion("")) & ", Visual Report is now incorporated into the Workspace through the Workspace Layers feature set."


        ' Only app numbers 9 and 20 get this text. The LinkArea makes the four characters starting
        ' at index 139 the clickable part, so it must be updated if the text changes.
        If GetAppNumber("") = 9 Or GetAppNumber("") = 20 Then
            LinkLBL_ViewBaseLayer.Text = "Output Parameters, Color Maps, Animations, and other Visual Report features can now be viewed directly on the Workspace with Layers. Click here to view Layer Settings for the All Objects Layer."
            LinkLBL_ViewBaseLayer.LinkArea = New LinkArea(139, 4)
        End If

        ' The layers link is only ever shown here, never hidden.
        If ComponentData.ConvertedVRParamLayerCreated Then LinkLBL_VRLayers.Visible = True

    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub vw_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef X As Single, ByRef Y As Single)

        ' Converts the twip drop point, less the grab offset, to pixels. BoundsSpecified limits
        ' the change to X and Y, so the zero width and height are ignored.
        Source.SetBounds(CInt(ConvertTwipsToPixelsX(X - DragX)), CInt(ConvertTwipsToPixelsY(Y - DragY)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

    End Sub

    Private Sub vw_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        ' Pixel coordinates are converted to the user scale that AnchorX/AnchorY and the
        ' annotation manager work in.
        Dim X As Single = ConvertFromPixelsUserX(eventArgs.X, 0, 6345, 423)
        Dim Y As Single = ConvertFromPixelsUserY(eventArgs.Y, 0, 3435, 229)
        Dim x1, y1 As Single
        Dim DeltaX, DeltaY As Single 'DeltaX and DeltaY are for Annotations
        Dim Result As Object
        Dim Result2 As Boolean

        Dim RelDeltaX, RelDeltaY As Single 'RelDeltaX and RelDeltaY are for line drawing
        Dim selx, sely, selX2, selY2 As Single
        Dim PriorMode As visualReportModeEnum
        '--------------------------------
        PriorMode = VisualReportMode

        FirstGraphic = False
        ' A pending Escape cancels whatever mode was active before this click is handled.
        If EscapeKeyPressed Then
            EscapeKeyPressed = False
            VisualReportMode = visualReportModeEnum.visualreportModeNone
        End If

        If eventArgs.Button = MouseButtons.Left Then
            ' Annotation handles are hidden before any hit test, so a click anywhere clears them.
            ComponentData.AnnotationMgr.HideHandles(2)
            Select Case VisualReportMode
                ' In annotate mode only the anchor is recorded, and the mode stays Annotate when
                ' it is restored at the end.
                Case visualReportModeEnum.visualreportModeAnnotate
                    PriorMode = visualReportModeEnum.visualreportModeAnnotate
                    AnchorX = X
                    AnchorY = Y
                Case visualReportModeEnum.visualreportModeNone
                    AnchorX = X
                    AnchorY = Y
                    ' The result is the index of the annotation under the point, or 0 if none was
                    ' hit.
                    AnnotationObject = ComponentData.AnnotationMgr.FindAnnotationClick(2, X, Y)   'locate the annoation by looking for the 1st matching button, text or midpoint

                    If AnnotationObject = 0 Then
                        PriorMode = 7
                    Else
                        VisualReportMode = visualReportModeEnum.visualreportModeAnnotate    'change mouse mode to annotation mode
                        ComponentData.AnnotationMgr.Annotation(AnnotationObject).LineClicked = True
                    End If


                    ' A click on empty space leaves the mode at None and returns before PriorMode
                    ' is applied.
                    If AnnotationObject = 0 Then
                        VisualReportMode = visualReportModeEnum.visualreportModeNone
                        Exit Sub
                    End If

                    ' A hit ends in GroupDrag mode. Because that is neither Annotate nor Pan, the
                    ' final setter call unchecks the annotation buttons and restarts the default
                    ' tool.
                    PriorMode = visualReportModeEnum.visualreportModeGroupDrag
                    With ComponentData.AnnotationMgr.Annotation(AnnotationObject)


                        ' An annotation that is already selected is left as it is, so the current
                        ' selection is kept.
                        If Not .Selected Then

                            ComponentData.AnnotationMgr.SelectAnnotation(2, AnnotationObject)

                        End If
                    End With
                    FirstGraphic = True
                    ComponentData.AnnotationMgr.Annotation(AnnotationObject).LineClicked = True
            End Select
        End If

        ' Applies the mode chosen above. For example, with None active and an annotation hit, the
        ' mode goes None, then Annotate, then GroupDrag.
        VisualReportMode = PriorMode

    End Sub

    Private Sub VSDraw1_DragDrop(ByRef Index As Integer, ByRef Source As System.Windows.Forms.Control, ByRef X As Single, ByRef Y As Single)
    End Sub

    Friend Function getAnnotationIndex() As Integer
        ' Returns the index last stored by mouse-down, mouse-up or ClearAnnotationIndex.
        getAnnotationIndex = AnnotationObject
    End Function

    Private Sub AnnotationDragDrop(ByRef Shift As Integer, ByRef X As Single, ByRef Y As Single)


        If EXE_Mode Then On Error Resume Next

        Dim Xoffset As Single, Yoffset As Single

        ' The offset is measured from the anchor stored at mouse-down. With an anchor at (100, 50)
        ' and a drop at (130, 40), the annotation moves by (30, -10).
        Xoffset = X - AnchorX
        Yoffset = Y - AnchorY
        ' A zero move returns early and leaves the mode unchanged. Any other move resets the mode
        ' to None, even when no annotation index is set.
        If (Xoffset = 0 And Yoffset = 0) Then Exit Sub

        If AnnotationObject > 0 Then
            ComponentData.AnnotationMgr.MoveAnnotation(AnnotationObject, Xoffset, Yoffset)
        End If

        VisualReportMode = visualReportModeEnum.visualreportModeNone

    End Sub

    Private Sub SLD_TimeStep_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SLD_TimeStep.ValueChanged

    End Sub

    Friend Sub SLD_TimeStep_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SLD_TimeStep.Scroll

    End Sub


    Friend Sub SetupSlider(Optional ByRef TimeStep As Integer = -1)


    End Sub

    ''' <summary>
    ''' Only the left, right and bottom edges are drawn, and the right and bottom lines sit at Width
    ''' - 1 and Height - 1.
    ''' </summary>
    Private Sub VisualForm_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draw a black border along the full size 
        ' of the form.

        ' Draw Left Line.
        e.Graphics.DrawLine(System.Drawing.Pens.Black, 0, 0, 0, Me.Height)

        ' Draw Right Line.
        e.Graphics.DrawLine(System.Drawing.Pens.Black, Me.Width - 1, 0, Me.Width - 1, Me.Height)

        ' Draw Bottom Line.
        e.Graphics.DrawLine(System.Drawing.Pens.Black, 0, Me.Height - 1, Me.Width, Me.Height - 1)
    End Sub


    ''' <summary>
    ''' The sign of a numeric Tag picks the target array. For example, "-3" updates PipeObj(3),
    ''' while "5" updates JctObj(5) and "0" updates JctObj(0). Labels with non-numeric tags are
    ''' skipped.
    ''' </summary>
    Friend Sub UpdateLabelLocations()
        For Each label As AFTDiagramLabel In LBL_ObjText
            If IsNumeric(label.Tag) Then
                If CInt(label.Tag) < 0 Then
                    PipeObj(Math.Abs(CInt(label.Tag))).VRLabelX = label.Left
                    PipeObj(Math.Abs(CInt(label.Tag))).VRLabelY = label.Top
                Else
                    JctObj(Math.Abs(CInt(label.Tag))).VRLabelX = label.Left
                    JctObj(Math.Abs(CInt(label.Tag))).VRLabelY = label.Top
                End If
            End If
        Next

    End Sub

    Private Sub vw_DragDrop1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DiagramVR.DragDrop

        ' After a drop, the selection is cleared before the text positions are stored.
        DiagramVR.Selection.Clear()

        StoreTextLocations()
    End Sub

    Private Sub vw_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DiagramVR.DragOver

    End Sub

    Private Sub vw_MouseUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramVR.MouseUp

        ' Releasing the middle button only restores the default tool and skips all the other
        ' updates.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            DiagramVR.Tool = DiagramVR.DefaultTool
        Else
            Try
                ' Clears the highlight on the temporary junctions. Errors during the loop are
                ' ignored.
                For Each junc As AFTView_Junction In TempJunctions
                    junc.AFTPaintSelected = False
                Next
            Catch ex As Exception
            End Try

            SetCursor()

            If e.Button = Windows.Forms.MouseButtons.Left Then

                ' Reads the field rather than the property, so this branch does not trigger any
                ' setter side effects.
                Select Case mvarVisualReportMode
                    Case visualReportModeEnum.visualreportModeAnnotate
                        Dim Result As DialogResult
                        Dim f As New Annotation_Form()

                        With f
                            .ParentFormType = GlobalDeclarations.FormType.VisualReportForm

                            ' delete the current annotation and replace with 
                            ' something we can keep track of


                            DiagramVR.Document.Remove(GoCurrentAnnotation)
                            ' The current Go annotation is taken out of the diagram document
                            ' before the modal dialog gets it. Z-orders are reset once the dialog
                            ' is closed and disposed.
                            .ShowAnnotation(DiagramVR, GoCurrentAnnotation)
                            Result = .ShowDialog()


                        End With
                        f.Dispose()
                        ComponentData.AnnotationMgr.SetZorders()

                    Case visualReportModeEnum.visualreportModeNone

                        Dim e2 As GoCollectionEnumerator = (DiagramVR.Selection.GetEnumerator)
                    Case visualReportModeEnum.visualreportModePan

                End Select


                ' Selection is re-enabled after every left-button release.
                DiagramVR.AllowSelect = True
            End If


            ' This selection land controls the behavior of the following
            ' situations:
            ' In the situation where we have one object selected from a drag 
            ' select, we want the menus to reflect this fact and show the junction
            ' properties menus to access a single junction (and not a group of junctions)
            If (DiagramVR.Selection.Count = 1) Then
                ' For a selected annotation, its index is stored and its location, size and line
                ' geometry are copied to the stored GoAnnotation so it matches what was moved on
                ' screen.
                If TypeOf DiagramVR.Selection.First Is AFTView_Annotation Then
                    Dim Annotate As AFTView_Annotation
                    Annotate = DiagramVR.Selection.First
                    AnnotationObject = ComponentData.AnnotationMgr.GetAnnotationIndex(Annotate)

                    If Not Annotate.AFTAnnotation Is Nothing Then
                        Annotate.AFTAnnotation.GoAnnotation.Location = Annotate.Location
                        Annotate.AFTAnnotation.GoAnnotation.Size = Annotate.Size
                        Annotate.AFTAnnotation.GoAnnotation.Line.Size = Annotate.Line.Size
                        Annotate.AFTAnnotation.GoAnnotation.Line.SetPoints(New PointF() {Annotate.Line.GetPoint(0), Annotate.Line.GetPoint(1)})
                        Annotate.AFTAnnotation.GoAnnotation.Line.lockedalign = Annotate.Line.lockedalign
                    End If
                End If

                ' A selected annotation line resolves to its parent annotation. Unlike the branch
                ' above, Line.Size is not copied here.
                If TypeOf DiagramVR.Selection.First Is AFTDiagramAnnotationLine Then
                    Dim Annotate As AFTView_Annotation = DirectCast(DiagramVR.Selection.First, AFTDiagramAnnotationLine).parentAnnotation
                    AnnotationObject = ComponentData.AnnotationMgr.GetAnnotationIndex(Annotate)

                    If Not Annotate.AFTAnnotation Is Nothing Then
                        Annotate.AFTAnnotation.GoAnnotation.Location = Annotate.Location
                        Annotate.AFTAnnotation.GoAnnotation.Size = Annotate.Size
                        Annotate.AFTAnnotation.GoAnnotation.Line.SetPoints(New PointF() {Annotate.Line.GetPoint(0), Annotate.Line.GetPoint(1)})
                        Annotate.AFTAnnotation.GoAnnotation.Line.lockedalign = Annotate.Line.lockedalign
                    End If
                End If

            Else
                ' When zero or several objects are selected, the selection is cleared, so a
                ' multiple selection never lasts past a release.
                DiagramVR.Selection.Clear()
            End If

            ChangeMenus(5)

            ' Pan mode lasts across releases. Every other mode goes back to None, which restores
            ' the default tool.
            If Not VisualReportMode = visualReportModeEnum.visualreportModePan Then
                VisualReportMode = visualReportModeEnum.visualreportModeNone
            End If

            DiagramVR.Invalidate()

            ' A pipe or junction held in SelectedGoObject clears the diagram selection.
            If Not SelectedGoObject Is Nothing Then
                Select Case True
                    Case TypeOf SelectedGoObject Is AFTView_Junction, TypeOf SelectedGoObject Is AFTView_Pipe
                        DiagramVR.Selection.Clear()
                End Select
            End If


            ' Label positions are written back to the pipe and junction objects before the text
            ' locations are stored, on every non-middle release.
            UpdateLabelLocations()
            StoreTextLocations()

        End If

    End Sub

    Private Sub vw_ObjectGotSelection(ByVal sender As Object, ByVal e As Northwoods.Go.GoSelectionEventArgs) Handles DiagramVR.ObjectGotSelection

        Select Case True
            ' Only text, annotations, annotation lines and legends may stay selected. Anything
            ' else is removed from the selection as soon as it gets it.
            Case TypeOf e.GoObject Is Northwoods.Go.GoText, TypeOf e.GoObject Is AFTView_Annotation, TypeOf e.GoObject Is AFTDiagramAnnotationLine, TypeOf e.GoObject Is GoAFTLegend
            Case Else
                DiagramVR.Selection.Remove(e.GoObject)
        End Select

        StoreTextLocations()
    End Sub

End Class
