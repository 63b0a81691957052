' Runs the workspace window's startup, keyboard handling, toolbox setup and background-picture and
' magnifier controls. Form_Load builds icons, cursors and mouse tools, then runs initializeToolbox
' once. The WorkspaceMode setter keeps the toolbox check marks and HoldWorkspaceState in step with
' the current drawing mode. Form_KeyDown, the key-press handler and Form_KeyUp share that mode and
' ShowLockState: a key down can turn on lock marks or cancel a drawing, and a key up clears the
' marks and usually drops back to workspaceModeNone. FindPipeNumber hit-tests pipe segments for
' callers that pass in a click point.
Option Compare Text
Option Strict Off
Option Explicit On

Imports ImpControls.Controls
Imports DevExpress.XtraBars.Docking
Imports System.IO
Imports Northwoods.Go
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraCharts
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors

Partial Class Workspace_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reading returns the stored mode. Setting first clears every tool check mark,
    ''' HoldWorkspaceState and the junction check, then turns on only what the new mode needs, so no
    ''' mark from an earlier mode stays on. Modes that have no Case, such as workspaceModePrepaste,
    ''' leave everything cleared.
    ''' </summary>
    Friend Property WorkspaceMode() As workspaceModeEnum
        Get
            WorkspaceMode = mvarWorkspaceMode
        End Get
        Set(ByVal Value As workspaceModeEnum)

            mvarWorkspaceMode = Value

            ToolboxAnnotation.Checked = False
            ToolboxPipe.Checked = False
            HoldWorkspaceState = False
            clearJctCheck()

            Select Case Value
                Case workspaceModeEnum.workspaceModeAnnotate
                    ToolboxAnnotation.Checked = True
                Case workspaceModeEnum.workspaceModeDrawSinglePipe
                    ToolboxPipe.Checked = True
                Case workspaceModeEnum.workspaceModeDrawMultiplePipe
                    ToolboxPipe.Checked = True
                    HoldWorkspaceState = True 'This will always keep the tool active when drawing multiple pipes
                Case workspaceModeEnum.workspaceModeDrawMultipleJunctions
                    ' currentMultiJct picks the junction tool that gets the check mark while many
                    ' junctions are drawn in a row.
                    setJctCheck(currentMultiJct)
                    HoldWorkspaceState = True 'This will always keep the tool active when drawing multiple junctions
                Case workspaceModeEnum.workspaceModeNone
                    'nothing to do
                Case workspaceModeEnum.workspaceModeRenumberWizard
                    'Nothing to do
            End Select


        End Set
    End Property

    Friend Property BackgroundPicturePath() As String
        Get
            BackgroundPicturePath = mvarbackgroundPicturePath
        End Get
        Set(ByVal Value As String)
            Try
                ' An empty path means unload: the picture is removed from the diagram and the menu
                ' item goes back to offering Load.
                If Value = "" Then
                    'delete the background picture
                    BackgroundPictureExists = False
                    mvarbackgroundPicturePath = ""
                    FORMMenus.tb_File_LoadBackgroundPicture.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Load Background Picture") & "..."
                    FORMMenus.tb_File_LoadBackgroundPicture.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Load Background Picture") & "..."
                    BackgroundPicture.ImagePath = ""
                    Me.DiagramWS.Document.Remove(BackgroundPicture)
                Else
                    'Add a background picture
                    Dim oldPath As String = mvarbackgroundPicturePath
                    ' The new path is stored before loading. If loading fails in the inner Try,
                    ' the path keeps the new value and only BackgroundPictureExists shows the
                    ' failure.
                    mvarbackgroundPicturePath = Value
                    Dim pictureFullPath As String = Value
                    Try
                        ' A path that no longer exists falls back to the same file name in the
                        ' project folder. For example, a missing "D:\old\site.png" becomes
                        ' ProjectPathName & "\site.png". If that file is also missing, the catch
                        ' handlers below report it.
                        If System.IO.File.Exists(pictureFullPath) Then
                        Else
                            pictureFullPath = ProjectPathName & "\" & Path.GetFileName(pictureFullPath)
                        End If

                        BackgroundPicture.ImagePath = pictureFullPath
                        BackgroundPicture.Location = New Point(0, 0)
                        ' The picture is sized to the image's own pixel size and anchored at the
                        ' diagram origin.
                        BackgroundPicture.Width = BackgroundPicture.Img.Width
                        BackgroundPicture.Height = BackgroundPicture.Img.Height
                        ' The picture goes on the bottom layer so that pipes and junctions on the
                        ' layers above draw over it.
                        Me.DiagramWS.Document.Layers.Bottom.Add(BackgroundPicture)
                        Me.DiagramWS.Document.DefaultLayer.MoveBefore(Nothing, BackgroundPicture)
                        BackgroundPictureExists = True
                        ' The menu item switches to Unload only after a successful load. On either
                        ' failure below, its caption is left as it was.
                        FORMMenus.tb_File_LoadBackgroundPicture.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Un&load Background Picture")
                        FORMMenus.tb_File_LoadBackgroundPicture.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Un&load Background Picture")
                    Catch ex As System.IO.FileNotFoundException
                        Dim errMsg As New System.Text.StringBuilder()
                        errMsg.AppendLine("There was a problem loading the background image.")
                        errMsg.Append("File Not Found: ").AppendLine(ex.Message)
                        ShowMessage(errMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
                        BackgroundPictureExists = False
                    Catch ex As Exception
                        Dim errMsg As New System.Text.StringBuilder()
                        errMsg.AppendLine("There was a problem loading the background image.")
                        errMsg.AppendLine("It may be too large or the wrong file type.")
                        errMsg.AppendLine()
                        errMsg.AppendLine("Try making your background image smaller and then rescale the image under ""Tools-->Options"".")
                        ShowMessage(errMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
                        BackgroundPictureExists = False
                    End Try
                End If

                ' Every link of the menu item on each bar gets the caption just set. Without this,
                ' toolbar copies would still show the old Load or Unload text.
                For Each mnu As DevExpress.XtraBars.BarButtonItemLink In FORMMenus.tb_File_LoadBackgroundPicture.Links
                    mnu.Caption = FORMMenus.tb_File_LoadBackgroundPicture.Caption
                Next

            Catch ex As Exception
                ' Any other error, including one from the unload branch, leaves no background
                ' picture and an empty stored path.
                BackgroundPictureExists = False
                mvarbackgroundPicturePath = ""
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Opens a modal list of keyboard shortcuts. Its top-left corner sits 4 pixels inside the
    ''' diagram's top-left corner, converted to screen coordinates. The form is disposed once the
    ''' dialog closes.
    ''' </summary>
    Sub ShowHints()

        Dim helpForm As New General_Info_Form
        Dim KeyboardString() As String
        Dim NumStrings As Integer
        With helpForm
            .Text = "Keyboard Shortcuts"
            .LBL_Header.Text = "Quick Reference of Workspace and Properties Window Keyboard Shortcuts:"
            ' BuildKeyboardString fills the array and the count by reference, and
            ' ShowDataWithArray uses both.
            BuildKeyboardString(KeyboardString, NumStrings)
            .HelpTopic = HelpEnum.Keyboard_Shortcuts_for_Workspace

            Dim pnt As PointF = PointToScreen(DiagramWS.Location)
            .ShowDataWithArray(pnt.X + 4, pnt.Y + 4, KeyboardString, NumStrings, True, True)
        End With

        helpForm.ShowDialog()
        helpForm.Dispose()

    End Sub

    Sub BTN_CloseWizard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        FORMMDI.MNU_EditRenumberWizard()

    End Sub

    ''' <summary>
    ''' Hit-tests a point against every visible pipe. On a hit it sets PipeIndex and raises Action
    ''' by one. With no hit, PipeIndex stays 0 and Action is unchanged. X and Y are only read.
    ''' </summary>
    Sub FindPipeNumber(ByRef PipeIndex As Integer, ByRef X As Single, ByRef Y As Single, Optional ByRef Action As Integer = 0)
        'Four types of action:
        'Action = 0   selects pipe
        'Action = 1   renumber pipe (when not launched from wizard)
        'Action = 2   reverses pipe
        'Action = 3   splits pipe
        Dim P As Integer
        Dim Seg_Num As Integer
        Dim X1, X2, Y1, Y2 As Single
        Dim Tolerance As Single

        If EXE_Mode = True Then On Error Resume Next


        PipeIndex = 0
        Tolerance = 8 ' Approx graphic area to right-click ( within this many pixels )

        ' The search runs from the highest pipe index down, so where pipes overlap the
        ' highest-numbered one wins.
        For P = MaxPipeIndex To 1 Step -1

            If PipeObj(P).ShowOnWorkspace Then
                ' A pipe with N vertices has N-1 straight segments, each from vertex k to vertex
                ' k+1. For example, 3 vertices give segments 1-2 and 2-3.
                For Seg_Num = 1 To PipeObj(P).NumVerticies - 1

                    With PipeObj(P)
                        X1 = .Xwksp(Seg_Num)
                        Y1 = .Ywksp(Seg_Num)
                        X2 = .Xwksp(Seg_Num + 1)
                        Y2 = .Ywksp(Seg_Num + 1)
                    End With

                    If IsMouseClickOnLine(X, Y, X1, Y1, X2, Y2, Tolerance) Then
                        PipeIndex = P
                        ' A caller that passes Action = 0 gets 1 back on a hit. This lets it tell
                        ' a hit from a miss and step to the next action level.
                        Action += 1 'If you want the user to renumber the pipe, then set to 1 level up.
                        Exit Sub
                    End If

                Next Seg_Num
            End If

        Next P

    End Sub

    ''' <summary>
    ''' Puts the form's view, print and editing state back to their starting values before a model
    ''' is shown. It does not touch diagram objects.
    ''' </summary>
    Sub Form_Initialize_Renamed()

        'Set Form's Initial Modes

        Zoom = 1

        ReadyToUpdate = True
        UndoString = ""
        UndoFlag = editEnum.EditNone

        WorkspacePipeIndex = 0
        WorkspaceJctIndex = 0

        'have temporary left, right, top, bottom margin set to non-zero value.
        MarginLeft = -1
        ' The -1 margins mean none has been set yet, so they can be told apart from a real zero
        ' margin.
        MarginRight = -1
        MarginTop = -1
        MarginBottom = -1
        FitToPage = 0
        AllBW = 0
        PrintBWIcons = 0
        PrintBackgroundPicture = 0
        PrintGrid = 0

        MaxNumHandles = 11

        ClearLastView()
        SaveLastViewFlag = True


        BackgroundPictureExists = False

        MouseDownOccurred = False

        mvarToolboxState = 0
        ResizingToolbox = False
    End Sub



    ''' <summary>
    ''' Handles zoom and scroll shortcuts, cancels a drawing on Escape, opens the selected item on
    ''' Enter and shows lock marks with L. While the solution progress window is visible, every key
    ''' is swallowed.
    ''' </summary>
    Sub Form_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (FORMSolutionProgress Is Nothing) Then
        ElseIf FORMSolutionProgress.Visible Then
            eventArgs.Handled = True
            Exit Sub
        End If

        Try
            ' A key press here makes this window the active content if another primary window was
            ' active. Any error in that switch is ignored so that the key handling still runs.
            Dim x = FORMMDI.PrimaryWindowActive
            If x = PrimaryWindowEnum.WORKSPACE_WINDOW Then
            Else
                FORMMDI.ActiveContentChanged(Me)
            End If
        Catch ex As Exception
            'do nothing
        End Try


        If eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Add Then
            FORMMenus.DoZoom(1, Me.DiagramWS)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Subtract Then
            FORMMenus.DoZoom(-1, Me.DiagramWS)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Home Then
            FORMMenus.DoZoom("Fit", Me.DiagramWS)
        ElseIf eventArgs.Control AndAlso (eventArgs.KeyCode = Keys.NumPad0 Or eventArgs.KeyCode = Keys.D0) Then
            FORMMenus.DoZoom("100", Me.DiagramWS)

        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Left Then
            Me.DiagramWS.ScrollLine(-1, 0)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Right Then
            Me.DiagramWS.ScrollLine(1, 0)
            ' Bounds are checked only after scrolling right or down, the directions that can go
            ' past the current diagram extent.
            Me.DiagramWS.AFTCheckBounds()
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Up Then
            Me.DiagramWS.ScrollLine(0, -1)
        ElseIf eventArgs.Control AndAlso eventArgs.KeyCode = Keys.Down Then
            Me.DiagramWS.ScrollLine(0, 1)
            Me.DiagramWS.AFTCheckBounds()
        Else
            ' Paste placement and the renumber overlay own the keyboard, so these keys do nothing
            ' while either is active.
            If Me.WorkspaceMode = workspaceModeEnum.workspaceModePrepaste Then Exit Sub
            If DiagramRenumber.Visible Then Exit Sub

            DiagramWS.Invalidate()

            ' Show an L on all junctions
            If eventArgs.KeyCode = Keys.L Then ShowLockState = ShowLockStateEnum.All

            ' Stop drawing the pipe if the user escapes:
            If eventArgs.KeyCode = Keys.Escape Then
                If (Me.WorkspaceMode = workspaceModeEnum.workspaceModeAnnotate Or _
                   Me.WorkspaceMode = workspaceModeEnum.workspaceModeDrawSinglePipe Or _
                   Me.WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultiplePipe) Then
                    If Not GoCurrentAnnotation Is Nothing Then
                        Me.DiagramWS.Document.Remove(GoCurrentAnnotation)
                        GoCurrentAnnotation = Nothing
                    ElseIf Not GoCurrentPipe Is Nothing Then
                        ' A pipe in progress is deleted only while the left button is still held,
                        ' that is, while it is being dragged out. The pipe is removed from the
                        ' diagram and from the pipe table.
                        If Control.MouseButtons = MouseButtons.Left Then
                            DiagramWS.Document.Remove(GoCurrentPipe)
                            SwitchAndDelPipe(PipeIndexFromTag(GoCurrentPipe.AFTPipe.Number), 0, True)
                            GoCurrentPipe = Nothing
                        End If
                    End If
                    ' The open diagram transaction is aborted so that the cancelled drawing leaves
                    ' nothing behind to undo.
                    Me.DiagramWS.AbortTransaction()
                End If
                setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
            End If

            ' Double-click if the Enter key is pressed, and ONLY on objects, not first and last nodes.  Strict checking because some dialogs will treat nodes as pipes.
            If eventArgs.KeyCode = Keys.Enter Then
                ' Enter acts only when exactly one object is selected. A double click is built for
                ' that object and passed to the normal double-click handler.
                If DiagramWS.Selection.Count = 1 Then
                    Dim selectedObjects As GoObject() = DiagramWS.Selection.CopyArray()
                    Dim e As New GoObjectEventArgs(selectedObjects(0), New GoInputEventArgs())
                    vw_ObjectDoubleClicked(Nothing, e)
                End If
            End If

            ' Close the magnifier
            If eventArgs.KeyCode = Keys.Escape Then
                ' The magnifier may not exist yet. Because this is the last step, leaving early
                ' skips nothing.
                If FormMagnifier Is Nothing Then Exit Sub
                If FormMagnifier.MagnifierVisible Then
                    MagnifierShowOrHide()
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' On Enter outside the renumber wizard, this opens the editor for the single selected item.
    ''' That item must be exactly one junction, one pipe or one annotation. A mixed or multiple
    ''' selection does nothing.
    ''' </summary>
    Sub FormWorkspace(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Integer = Convert.ToInt32(eventArgs.KeyChar)

        If EXE_Mode = True Then On Error Resume Next

        If KeyAscii = 13 And WorkspaceMode <> workspaceModeEnum.workspaceModeRenumberWizard Then
            If SelectedObjs.NumSelectedPipes = 0 And SelectedObjs.NumSelectedJcts = 1 And SelectedObjs.NumSelectedAnnotations = 0 Then
                'Set index to most recently selected junction
                WorkspaceJctIndex = SelectedObjs.GetSelectedJct(1)
                IMG_Junction_DoubleClick(JctObj(SelectedObjs.GetSelectedJct(1)).GoJunction)
            ElseIf SelectedObjs.NumSelectedPipes = 1 And SelectedObjs.NumSelectedJcts = 0 And SelectedObjs.NumSelectedAnnotations = 0 Then
                Dim PipeIndex As Integer = SelectedObjs.GetSelectedPipe(1)
                Dim Dummy1, Dummy2 As Single
                ' The coordinates are dummies because the pipe is already known by its index.
                LIN_Pipe_DblClick(Dummy1, Dummy2, PipeIndex)
                ' UndoFlag is cleared after the pipe editor closes so that no undo state is left
                ' pending.
                UndoFlag = editEnum.EditNone
            ElseIf SelectedObjs.NumSelectedPipes = 0 And SelectedObjs.NumSelectedJcts = 0 And SelectedObjs.NumSelectedAnnotations = 1 Then
                EditAnnotation(1, SelectedObjs.GetSelectedAnnotation(1))
            End If
        End If

        ' The character is written back from KeyAscii. A value of 0 marks the key as handled so
        ' that it goes no further.
        eventArgs.KeyChar = Convert.ToChar(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Sub Form_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Nothing changes while the first drag is still going on.
        If FirstDrag Then Exit Sub

        ' Releasing any key removes the lock marks shown by holding L.
        ShowLockState = ShowLockStateEnum.None

        DiagramWS.Invalidate()
        If Me.WorkspaceMode = workspaceModeEnum.workspaceModePrepaste Then Exit Sub
        ' A ProcessKey release, sent by an input method editor, keeps the current mode.
        If eventArgs.KeyCode = Keys.ProcessKey Then
            Exit Sub
        End If

        ' Releasing any other key ends the current tool mode, except during paste placement.
        setWorkspaceMode(workspaceModeEnum.workspaceModeNone)

    End Sub


    ''' <summary>
    ''' Fills slots 1 to 29 of the toolbox array with the junction tool images. Tools that are valid
    ''' for this application get tooltips and event handlers, and the others are hidden. AddHandler
    ''' adds handlers again on each call, so Form_Load calls this only while ToolboxInitialized is
    ''' False.
    ''' </summary>
    Public Sub initializeToolbox()
        'Assign toolbox items to array


        IMG_Toolbox(1) = IMGToolbox01
        IMG_Toolbox(2) = IMGToolbox02
        IMG_Toolbox(3) = IMGToolbox03
        IMG_Toolbox(4) = IMGToolbox04
        IMG_Toolbox(5) = IMGToolbox05
        IMG_Toolbox(6) = IMGToolbox06
        IMG_Toolbox(7) = IMGToolbox07
        IMG_Toolbox(8) = IMGToolbox08
        IMG_Toolbox(9) = IMGToolbox09
        IMG_Toolbox(10) = IMGToolbox10
        IMG_Toolbox(11) = IMGToolbox11
        IMG_Toolbox(12) = IMGToolbox12
        IMG_Toolbox(13) = IMGToolbox13
        IMG_Toolbox(14) = IMGToolbox14
        IMG_Toolbox(15) = IMGToolbox15
        IMG_Toolbox(16) = IMGToolbox16
        IMG_Toolbox(17) = IMGToolbox17
        IMG_Toolbox(18) = IMGToolbox18
        IMG_Toolbox(19) = IMGToolbox19
        IMG_Toolbox(20) = IMGToolbox20
        IMG_Toolbox(21) = IMGToolbox21
        IMG_Toolbox(22) = IMGToolbox22
        IMG_Toolbox(23) = IMGToolbox23
        IMG_Toolbox(24) = IMGToolbox24
        IMG_Toolbox(25) = IMGToolbox25
        IMG_Toolbox(26) = IMGToolbox26
        IMG_Toolbox(27) = IMGToolbox27
        IMG_Toolbox(28) = IMGToolbox28
        IMG_Toolbox(29) = IMGToolbox29


        Dim ind As Integer
        For ind = 1 To 29
            ' A hidden tool gets no handlers, so it cannot start a drag even if it is shown later.
            If IsJctTypeValidForApp(ind) Then
                IMG_Toolbox(ind).ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, ComponentData.JunctionTypeText(ind))

                AddHandler IMG_Toolbox(ind).DragOver, AddressOf IMG_Toolbox_DragOver
                AddHandler IMG_Toolbox(ind).GiveFeedback, AddressOf IMG_Toolbox_GiveFeedback
                AddHandler IMG_Toolbox(ind).MouseDown, AddressOf IMG_Toolbox_MouseDown
                ' MouseEnter is wired to the mouse-move handler, and MouseLeave to the pipe tool's
                ' leave handler, so every junction tool and the pipe tool share the same hover
                ' behaviour.
                AddHandler IMG_Toolbox(ind).MouseEnter, AddressOf IMG_Toolbox_MouseMove
                AddHandler IMG_Toolbox(ind).MouseUp, AddressOf IMG_Toolbox_MouseUp
                AddHandler IMG_Toolbox(ind).MouseLeave, AddressOf ToolboxPipe_MouseLeave
                AddHandler IMG_Toolbox(ind).Paint, AddressOf IMG_Toolbox_Paint
            Else
                IMG_Toolbox(ind).Visible = False
            End If
        Next ind

        ' The pipe tool shares the junction tools' paint handler, so its check mark is drawn the
        ' same way.
        AddHandler ToolboxPipe.Paint, AddressOf IMG_Toolbox_Paint

        ToolboxInitialized = True

        ' The defaults menu caption follows the application number. Any other number leaves the
        ' caption as designed.
        Select Case GetAppNumber("")
            Case 1
                FathomDefaultsToolStripMenuItem.Text = "Load AFT Fathom Defaults"
            Case 6
                FathomDefaultsToolStripMenuItem.Text = "Load AFT Arrow Defaults"
            Case 9
                FathomDefaultsToolStripMenuItem.Text = "Load AFT Impulse Defaults"
            Case 20
                FathomDefaultsToolStripMenuItem.Text = "Load AFT xStream Defaults"
        End Select

    End Sub

    ''' <summary>
    ''' The lock icon, with white made transparent, set up in Form_Load.
    ''' </summary>
    Friend Property LockImage As Bitmap

    ''' <summary>
    ''' Sets up the workspace window. It builds the icon and cursors, adds the toolbar, replaces the
    ''' diagram's mouse tools and links the overview. It then takes any copied network text into
    ''' UndoString, runs the toolbox setup once, applies the view settings and sets magnifier menu
    ''' defaults.
    ''' </summary>
    Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call JunctionImages.AddSavedCustomImages()

        Me.LBL_ColoredPipes.Visibility = DevExpress.XtraBars.BarItemVisibility.Always

        SetFonts(Me)

        Dim AFTBitmap As Bitmap

        ' The window icon comes from the workspace menu image. The icon is cloned so that it owns
        ' its own handle, which lets the temporary handle be destroyed right away.
        AFTBitmap = New Bitmap(FORMMenus.tb_Window_Workspace.Image)
        Dim hIconWorkspace As IntPtr = AFTBitmap.GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIconWorkspace).Clone(), System.Drawing.Icon)
        ' user32 exists only on Windows; under Mono the handle is not a Windows icon.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIconWorkspace)
        AFTBitmap.Dispose()

        ' Set mouse cursors
        AFTBitmap = My.Resources.aft16_hand
        ' The hand and renumber cursors turn one pink key colour transparent. The move and empty
        ' cursors use their bitmaps as they are.
        AFTBitmap.MakeTransparent(Color.FromArgb(255, 174, 201))
        CursorHandOpen = New Cursor(AFTBitmap.GetHicon)

        AFTBitmap = My.Resources.aft16_handclosed
        AFTBitmap.MakeTransparent(Color.FromArgb(255, 174, 201))
        CursorHandGrab = New Cursor(AFTBitmap.GetHicon)

        AFTBitmap = My.Resources.RenumberJunction
        AFTBitmap.MakeTransparent(Color.FromArgb(255, 174, 201))
        CursorRenumberJct = New Cursor(AFTBitmap.GetHicon)

        AFTBitmap = My.Resources.RenumberPipe
        AFTBitmap.MakeTransparent(Color.FromArgb(255, 174, 201))
        CursorRenumberPipe = New Cursor(AFTBitmap.GetHicon)

        AFTBitmap = My.Resources.aft16_Move
        CursorMove = New Cursor(AFTBitmap.GetHicon)

        AFTBitmap = My.Resources.aft16_MoveEmpty
        CursorEmpty = New Cursor(AFTBitmap.GetHicon)

        ''''''''''''''' Toolbars
        If Not tbLoaded Then Call AddToolBar(StandaloneBarDockControl1, FORMMenus.tsb_Workspace)

        pnlDiagram.BringToFront()

        tbLoaded = True

        SetToolstripStyle()

        LockImage = My.Resources.ti_tb_Arrange_lock
        LockImage.MakeTransparent(Color.White)

        Me.Tag = PrimaryWindowEnum.WORKSPACE_WINDOW
        pnlDiagram.Dock = DockStyle.Fill

        DiagramWS.Grid.PenWidth = 0

        Me.DiagramWS.BringToFront()

        ' The library's default selection and rubber-band tools are replaced, so all selection
        ' goes through the custom tools.
        Me.DiagramWS.ReplaceMouseTool(GetType(GoToolSelecting), New AFTSelectingTool(DiagramWS)) ' Establish Template for Object selection
        Me.DiagramWS.ReplaceMouseTool(GetType(GoToolRubberBanding), New AFTRubberBandingTool(DiagramWS)) ' Establish Template for Object selection

        ' Connect the overview window to the main workspace
        If Not FormOverview Is Nothing Then
            FormOverview.DiagramMap.Observed = DiagramWS
        End If

        ' Clipboard text is kept for pasting only if it looks like copied network data. It must be
        ' at least 18 characters long and its first 17 characters must be "NumberOfJunctions".
        ' Under Option Compare Text the case does not matter. For example,
        ' "NumberOfJunctions=4..." is kept, but "Hello" is ignored.
        If Not String.IsNullOrEmpty(My.Computer.Clipboard.GetText) Then
            If My.Computer.Clipboard.GetText.Length >= 18 Then
                If My.Computer.Clipboard.GetText.Substring(0, 17) = "NumberOfJunctions" Then
                    Me.UndoString = My.Computer.Clipboard.GetText
                End If
            End If
        End If

        If ToolboxInitialized = False Then
            initializeToolbox()
        End If

        Dim host As New System.Windows.Forms.ToolStripControlHost(Me.PanelZoomCustom)

        '8/10/10 Zoom is not captured correctly when creating the default workspace else so must be refreshed now

        Call UpdateViewSettings(WorkspacePref, DiagramWS, Nothing, True)

        ' Starting in workspaceModeNone also clears every toolbox check mark through the
        ' WorkspaceMode setter.
        setWorkspaceMode(workspaceModeEnum.workspaceModeNone)


        FORMMDI.tb_Workspace_Magnifier.ImageOptions.Image = My.Resources.AFT16_Fisheye
        ' The magnifier menu starts at medium eye size and 100% zoom, matching the checked items.
        FORMMDI.tb_Workspace_Magnifier_EyeSizeLarge.Checked = False
        FORMMDI.tb_Workspace_Magnifier_EyeSizeMedium.Checked = True
        FORMMDI.tb_Workspace_Magnifier_EyeSizeSmall.Checked = False
        FORMMDI.tb_Workspace_Magnifier_ZoomSize100.Checked = True
        FORMMDI.tb_Workspace_Magnifier_ZoomSize200.Checked = False
        FORMMDI.tb_Workspace_Magnifier_ZoomSize50.Checked = False

        'Hide the Fisheye magnifier
        DockPanel1.Visibility = DockVisibility.Hidden

    End Sub

    ''' <summary>
    ''' Toggles the magnifier flag and swaps the toolbar image so that it shows the new state.
    ''' FormMagnifier must exist. Form_KeyDown checks for this before calling.
    ''' </summary>
    Sub MagnifierShowOrHide()
        ' Show/hide the magnifier and update the command state
        If FormMagnifier.MagnifierVisible Then
            FormMagnifier.MagnifierVisible = False
            FormMagnifier.Hide()
            FORMMDI.tb_Workspace_Magnifier.ImageOptions.Image = My.Resources.AFT16_Fisheye
        Else
            FormMagnifier.MagnifierVisible = True
            ' Showing sets TopMost so that the magnifier stays above the workspace.
            FormMagnifier.TopMost = True
            FORMMDI.tb_Workspace_Magnifier.ImageOptions.Image = My.Resources.AFT16_FisheyeChecked
        End If
    End Sub

    '-----------------------------------------
    Sub MagnifierZoom(ByVal ZoomLevel As AFTView_Magnifier_Form.MagnifierZoomEnum)
        ' All three zoom items are cleared first, so only the chosen one ends up checked. A value
        ' with no Case leaves all three unchecked and the magnifier zoom unchanged.
        FORMMDI.tb_Workspace_Magnifier_ZoomSize100.Checked = False
        FORMMDI.tb_Workspace_Magnifier_ZoomSize200.Checked = False
        FORMMDI.tb_Workspace_Magnifier_ZoomSize50.Checked = False

        Select Case ZoomLevel
            Case AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom100
                FormMagnifier.MagnifierZoom = AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom100
                FORMMDI.tb_Workspace_Magnifier_ZoomSize100.Checked = True
            Case AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom200
                FormMagnifier.MagnifierZoom = AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom200
                FORMMDI.tb_Workspace_Magnifier_ZoomSize200.Checked = True
            Case AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom50
                FormMagnifier.MagnifierZoom = AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom50
                FORMMDI.tb_Workspace_Magnifier_ZoomSize50.Checked = True
        End Select
    End Sub
End Class
