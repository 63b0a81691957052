Option Compare Text
Option Strict Off
Option Explicit On


Imports System.Collections.Generic
Imports ImpCommon.ComponentData
Imports ImpCommon.GlobalDeclarations
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Partial Friend Class Workspace_Form
	Inherits System.Windows.Forms.Form

    'Renamed and modified to have the shape of frmMagniferSize
    ' for Journal entry change it proc name is what is used.
    Friend Sub MagnifierSize(ByVal SizeLevel As AFTView_Magnifier_Form.MagnifierSizeEnum)

        ' All three checks are cleared first so only the chosen size stays checked; a value
        ' outside the three leaves none checked and the magnifier size unchanged.
        FORMMDI.tb_Workspace_Magnifier_EyeSizeLarge.Checked = False
        FORMMDI.tb_Workspace_Magnifier_EyeSizeMedium.Checked = False
        FORMMDI.tb_Workspace_Magnifier_EyeSizeSmall.Checked = False
        Select Case SizeLevel
            Case AFTView_Magnifier_Form.MagnifierSizeEnum.Large
                FormMagnifier.MagnifierSize = AFTView_Magnifier_Form.MagnifierSizeEnum.Large
                FORMMDI.tb_Workspace_Magnifier_EyeSizeLarge.Checked = True
            Case AFTView_Magnifier_Form.MagnifierSizeEnum.Medium
                FormMagnifier.MagnifierSize = AFTView_Magnifier_Form.MagnifierSizeEnum.Medium
                FORMMDI.tb_Workspace_Magnifier_EyeSizeMedium.Checked = True
            Case AFTView_Magnifier_Form.MagnifierSizeEnum.Small
                FormMagnifier.MagnifierSize = AFTView_Magnifier_Form.MagnifierSizeEnum.Small
                FORMMDI.tb_Workspace_Magnifier_EyeSizeSmall.Checked = True
        End Select

    End Sub

    'Scroll bar horizontal change handler
    Friend Sub HSC_Workspace_Change(ByVal newScrollValue As Integer)
        ' Errors are skipped only in EXE_Mode; otherwise they are raised.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ReturnFlag As Boolean
        ReturnFlag = True
        SaveLastWorkspaceView(ReturnFlag)

        'This is TEMPORARY doesn't repaint simply to prevent crash!!!
        If SelectedObjs.NumSelectedPipes = 1 And SelectedObjs.NumSelectedJcts = 0 And SelectedObjs.NumSelectedAnnotations = 0 Then
            ReturnFlag = True
            HidePipeHandles(ReturnFlag)
        End If
        If SelectedObjs.NumSelectedPipes = 1 And SelectedObjs.NumSelectedJcts = 0 And SelectedObjs.NumSelectedAnnotations = 0 Then ShowPipeHandles(SelectedObjs.GetSelectedPipe(1))

    End Sub

    Friend Sub IMG_Junction_DoubleClick(ByVal GoJct As AFTView_Junction)
        Dim jct As JunctionCommon = GoJct.AFTJunction
        Dim imgIndex As Integer = jct.ImageIndex

        ' No specification window opens during the renumber wizard.
        If WorkspaceMode = workspaceModeEnum.workspaceModeRenumberWizard Then Exit Sub

        ' Stop popup if one already active
        If PopupFlag Then Exit Sub

        SetDrawToolsToUp()
        ' The pipe index is cleared so a pipe left over from an earlier double click is no longer
        ' the current one.
        WorkspacePipeIndex = 0
        GraphicsChange = False

        If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then
            WriteDebugLineToFile(" Calling OpenSpecWindow", 0, "", 1, 0, False)
        End If

        If Not ViewerVersion Then
            OpenSpecWindow(0, 0, specwinUsageEnum.specwinUsageNormal)
        Else
            ' The viewer build opens the window for data review rather than normal editing.
            OpenSpecWindow(0, 0, specwinUsageEnum.specwinUsageDataReview)
        End If

        UpdateJctImages()

        If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then
            WriteDebugLineToFile(" Back from OpenSpecWindow", 0, "", 1, 0, False)
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then
            WriteDebugLineToFile(" Updating Workspace graphics", 0, "", 1, 0, False)
        End If

        ' Undo is reset after the window closes, as its edits cannot be undone here.
        UndoFlag = editEnum.EditNone
        UpdateEditMenus()
    End Sub

    'Tries to morph OldJct into NewJct if OldJct is of the same type as NewJct
    'User may cancel the morph if either: a) there are multiple OldJcts in the
    'workspace (under existing data structure, this is bad!) or b) newjct is
    'IN_LINE, DISCHARGER, or TRANSITION, and any Ap, th, Cn, Sj instances exist
    'in the workspace.
    Friend Function MorphJunction(ByVal oldJct As JunctionCommon, NewJct As JunctionCommon) As Integer
        Dim oldJctNum As Integer
        Dim MorphFlag As Integer
        Dim NewJctNum As Integer
        Dim MorphMsg As String
        Dim JctClipcrd As String

        'We know we have a case of one jct that used to be of the same type as we 
        'we are dragging to form.  First, does dragged to jct type allow it to be 
        'morphed?  Need index of jct, but its "set to last jct on pipe" under old
        'interface, so reset it for possible multiple jcts of the same type. Possible
        'if user ptress "y/Y" key to leave pipe tool up. Ge the jct index.
        MorphFlag = CanJctBeMorphed(oldJct.JctIndex)
        'Added because rev allows morphing between discharger, in-line, and
        '100% transitions; above function does not trap when considering Cn, Sj, th, a
        'ap instances.
        If MorphFlag = 0 Then
            ' MorphFlag 0 means the junction cannot be morphed, so the newly placed junction is
            ' removed instead; MorphJunction is then never assigned and returns 0.
            Call SwitchAndDelJct(NewJct.JctIndex, -1, False, True)
        Else
            If MorphFlag = 2 Then
                ' The message is built before CopyMeFrom while oldJct still reports its own type,
                ' but it is shown only later, when MorphFlag is not 1.
                MorphMsg = "The parent scenario for junction " & oldJct.NumberAndName(True, 1, False) & " is still a "
                MorphMsg = MorphMsg & JunctionTypeText(JctObj(oldJct.JctIndex).JctType)
                MorphMsg = MorphMsg & " so the Workspace number for the new " & JunctionTypeText(NewJct.JctType) & " has been modified to a non-duplicate value."
            End If
            'OK to morph, do it; propogate myname and CustomName if the jct type is unchanged
            NewJct.CopyMeFrom(oldJct, 4)

            ' Both numbers are captured before SwitchAndDelJct because deleting the old junction
            ' can shift indexes; NewJct's index is looked up again from NewJctNum afterwards.
            NewJctNum = NewJct.Number
            oldJctNum = oldJct.Number
            'I'm thinking this may not need to be done; cpy me fromalready has assigned
            'NewJct's number to oldJct's; leave as is
            If oldJct.Name = JunctionTypeText(oldJct.JctType) Then
                NewJct.Name = JunctionTypeText(NewJct.JctType)
            End If
            'Copy of info from oldjct
            NewJct.IconIndex = ToolboxData(NewJct.JctType).UserDefaultIcon
            NewJct.IconRotation = 0 'reset rotation to zero
            NewJct.CustomName = "None"
            SelectedObjs.ClearAllSelections()
            ' The old junction is selected by its number so BuildClipString works on it before it
            ' is deleted.
            SelectedObjs.AddSelectedJct((JctIndexFromTag(oldJct.Number)))
            Call BuildClipString(JctClipcrd, 0)
            'THis is probably computationally inefficient, improve later 10/22/00
            Call JctChangeEffect(NewJct.JctIndex, True)

            ' The old junction is deleted only after JctChangeEffect has run on the new one.
            Call SwitchAndDelJct(oldJct.JctIndex, 0, True, True)
            'Following necessary in new interface, not in old
            NewJct.JctIndex = JctIndexFromTag(NewJctNum)
            ' Flag 1 lets the new junction take over the old number; any other nonzero flag keeps
            ' the new number and warns the user.
            If MorphFlag = 1 Then
                NewJct.Number = oldJctNum
            Else
                ShowMessage(MorphMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            NewJct.SetConnectedPipes(False, False)
            'The flag marks a use of this in PROCESS_SWITCHTO.
            NewJct.UpdateJctLabel(True)

            'Now must make this reflect the changes (old jct copied to new)
            'TEST - see what happens if flag passes check to level layers.
            If NewJct.Number = oldJctNum Then  'Layers w demand on numb have keep number=yes
                For Each lor As Workspace_Layers_DS.LayerObjectRow In WorkspaceLayersDS.LayerObject
                    ' Layer colours are stored as OLE colour integers, hence ToOle.
                    If lor.LayerObjectType = 1 AndAlso lor.LayerObjectTag = NewJct.Number Then lor.Color = ColorTranslator.ToOle(ToolboxData(NewJct.JctType).UserDefaultColor)
                Next
                ' AcceptChanges commits the recoloured rows so they no longer count as modified.
                WorkspaceLayersDS.LayerObject.AcceptChanges()
            Else
                LayerAddOrRemoveItems(False, oldJct.Number)
            End If

            MorphJunction = NewJct.Number

        End If

    End Function

    Friend Sub IMG_Toolbox_MouseDown(ByVal o As Object, ByVal e As MouseEventArgs)
        Dim button As ToolStripButton
        FORMMDI.SetActiveForm(Me)
        button = CType(o, ToolStripButton)

        ' The viewer build cannot add items.
        If ViewerVersion Then Exit Sub

        If DemoType = 3 Then
            msg = "Cannot add pipes or junctions in Demo Option 3. You may only open one of the 81 Example and Verification files provided."
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Sub
        ElseIf DemoType = 4 Then 'V6.0 hides menu from demo option 4, but clicking F3 or F5 from those sreen brings up this message.
            msg = "The " & RENVEVIAAppName & " does not allow you to add pipes or junctions. You may only open one of the Example or Verification files provided."
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Sub
        End If

        ' Stops here when OKToAddNewJunction refuses a new junction.
        If Not OKToAddNewJunction() Then Exit Sub 'Cannot place a heater in a new pipe

        ' The first click starts a drag. The second click of a double click instead switches to
        ' drawing multiple junctions, the "Stay Active" shortcut.
        If e.Clicks = 1 Then 'single click or single click of a double click

            ' The junction type comes from the button name, e.g. "imgToolbox12" becomes
            ' "IMGTOOLBOX12" and then "12".
            currentMultiJct = CInteger(ToUpperRENVEVIA(CStr(o.Name)).Replace("IMGTOOLBOX", ""), False)
            currentMultiJctButton = button
            Call SetDrawToolsToUp()
            If e.Button = MouseButtons.Left Then

                If (SelectedObjs.AnySelected) Then
                    ' Any current selection is cleared before dragging a new item.
                    NoItemsSelected(False)
                End If

                UndoFlag = editEnum.EditNone
                ' DoDragDrop does not return until the drop finishes or is cancelled.
                button.DoDragDrop(o, DragDropEffects.Copy)

            Else
                Dim btn As ToolStripButton = CType(o, ToolStripButton)
                ' A non-left click opens the default icon choice instead of dragging.
                ChangeDefaultIcon(btn, e.Location)

            End If

        Else ' should handle the second click of a double click on both mouse down and MouseClick

            currentMultiJct = CInteger(ToUpperRENVEVIA(CStr(o.Name)).Replace("IMGTOOLBOX", ""), False)
            currentMultiJctButton = button
            WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultipleJunctions

        End If

    End Sub

    Friend Sub IMG_Toolbox_GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
        Try

            If e.Effect = DragDropEffects.Copy Then

                ' GiveFeedback fires repeatedly during a drag, so the previous bitmap, cursor and
                ' icon are released each time.
                If (Not bmpDrag Is Nothing) Then bmpDrag.Dispose()
                If crDrag IsNot Nothing Then crDrag.Dispose()
                If (icoDrag IsNot Nothing) Then icoDrag.Dispose()

                Dim btn As ToolStripButton = CType(sender, ToolStripButton)
                bmpDrag = New Bitmap(btn.Image)
                icoDrag = Icon.FromHandle(bmpDrag.GetHicon())
                crDrag = New Cursor(icoDrag.Handle)
                ' Without this the system would replace the custom cursor with its default drag
                ' cursor.
                e.UseDefaultCursors = False
                Cursor.Current = crDrag
            Else
                e.UseDefaultCursors = True
                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ' Errors are only logged so a cursor failure does not abort the drag.
            WriteLog(ex)
        End Try

    End Sub
    Private Sub IMG_Toolbox_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)

        Dim btn As ToolStripButton = CType(sender, ToolStripButton)

        If btn.Checked Then

            ' The pipe button is drawn highlighted only while in multiple-pipe mode.
            If sender Is ToolboxPipe And Not WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultiplePipe Then Return

            e.Graphics.Clear(System.Drawing.SystemColors.Highlight)
            ' Centres a 32-pixel image; a 40-pixel button gives an offset of (40 - 32) / 2 = 4.
            e.Graphics.DrawImage(btn.Image, New Point(CInt((btn.Width - 32) / 2), CInt((btn.Height - 32) / 2)))

        Else
            btn.BackColor = Color.Transparent

        End If
    End Sub

    Friend Sub IMG_Toolbox_DragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Always allows Copy over the toolbox; the form's own DragOver handler sets the effect
        ' elsewhere.
        e.Effect = DragDropEffects.Copy ' set to none in Workspace_Form_DragOver
    End Sub

    Friend Sub IMG_Toolbox_MouseMove(ByVal o As Object, ByVal e As EventArgs)
        ' Any visible tooltip is hidden first so the new one replaces it.
        TooltipTools.HideToolTipHTML()
        Dim btn As ToolStripButton = CType(o, ToolStripButton)

        Dim data As List(Of String()) = New List(Of String())
        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Stay Active:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Mouse Double-click", "", "", "", "", "", "")})
        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Morph:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CTRL", "", "", "", "", "", "")})
        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Split Pipe:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "SHIFT", "", "", "", "", "", "")})

        ' ToolboxData(1).ShowShortcutLabel switches shortcut tooltips on or off for every toolbox
        ' button.
        If ToolboxData(1).ShowShortcutLabel Then ttShow(ToHTMLTable(data, "1", "Cellpadding=""2""", ""), 215)
    End Sub

    Sub ttShow(ByVal tip As String, ByVal wdth As Integer)
        Try
            ' Tooltip errors are swallowed; a tooltip that fails to show stops nothing else.
            TooltipTools.ShowToolTipHTML(tip, ToolStrip1, Me.TooltipLabel.Bounds.Location, wdth)
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub IMG_Toolbox_MouseUp(ByVal o As Object, ByVal e As MouseEventArgs)
        Dim btn As ToolStripButton = CType(o, ToolStripButton)
    End Sub

    Friend Sub ToolboxPipe_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim tttab = "".PadLeft(5)
        Dim data As List(Of String()) = New List(Of String())
        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Stay Active:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Mouse Double-click", "", "", "", "", "", "")})
        Dim tooltip As String
        tooltip = tooltip & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Right Angles:", "", "", "", "", "", "")
        tooltip = tooltip & vbCrLf & tttab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "SHIFT", "", "", "", "", "", "")

        If ToolboxData(1).ShowShortcutLabel Then ttShow(ToHTMLTable(data, "1", "Cellpadding=""2""", ""), 220)
    End Sub

    Friend Sub ToolboxSelection_MouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim tttab = "".PadLeft(5)
        Dim ttsep = "".PadLeft(3)
        Dim data As List(Of String()) = New List(Of String())

        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Stay Active:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CTRL", "", "", "", "", "", "")})

        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Deselect:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "SHIFT", "", "", "", "", "", "")})

        data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Toggle Selection:", "", "", "", "", "", ""),
                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "ALT", "", "", "", "", "", "")})

        Dim tooltip As String
        tooltip = tooltip & vbCrLf

        ' -1 is the Visual Basic value of True, so the box-drag rows are added only when reversed
        ' select behaviour is on.
        If WorkspacePref.ReverseSelectBehavior = -1 Then
            data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Select Completely Inside Box:", "", "", "", "", "", ""),
                                   LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Drag Right", "", "", "", "", "", "")})

            data.Add(New String() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Select Partially Inside Box:", "", "", "", "", "", ""),
                                   LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Drag Left", "", "", "", "", "", "")})
        End If

        If ToolboxData(1).ShowShortcutLabel Then ttShow(ToHTMLTable(data, "1", "Cellpadding=""2""", ""), 200)
    End Sub

    Friend Sub LIN_Pipe_DblClick(ByRef X As Single, ByRef Y As Single, ByRef CurrentPipe As Integer)
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Stop popup if one already active

        If PopupFlag Then Exit Sub

        Dim XInitial, YInitial, W_Renamed, H_Renamed As Single

        ' The window size is needed before it can be placed.
        PipeWindowSize(W_Renamed, H_Renamed)
        Dim Top As Single
        Dim Left As Single
        ' A CurrentPipe of 0 means no pipe was passed, so the pipe under X, Y is found if any
        ' pipes exist; still 0 means nothing was hit.
        If CurrentPipe = 0 And MaxPipeIndex > 0 Then
            FindPipeNumber(CurrentPipe, X, Y, 0)
        End If
        If CurrentPipe = 0 Then Exit Sub
        Dim p As POINTAPI 'use to hold temp values of pipe(i) x and y
        Dim ReturnFlag As Boolean

        'Is the user trying to click inside a selection window instead of just doubl clicking? if so, don't open the pipe window
        If SelectedObjs.NumSelectedPipes > 1 Or SelectedObjs.NumSelectedJcts > 0 Or SelectedObjs.NumSelectedAnnotations > 0 Then
            Exit Sub
        End If

        ' Save pipe & junction index numbers so they are accessible from all routines
        WorkspaceJctIndex = 0
        WorkspacePipeIndex = CurrentPipe

        ' Add offset to X-Y values for popup window screen coordinates
        p.X = X
        p.Y = Y
        ' Prefix is always False here, so the window is centred on the main form.
        Dim Prefix As Boolean = False 'centered on the main window so windows do not appear on a different screen than where the double click occurred.
        If Prefix = False Then
            XInitial = (FORMMDI.Left + ((FORMMDI.Width / 2) - (W_Renamed / 2)))
            YInitial = (FORMMDI.Top + ((FORMMDI.Height / 2) - (H_Renamed / 2)))

        Else

            X = p.X
            Y = p.Y

            XInitial = X - W_Renamed / 2

            If XInitial < 0 Then XInitial = 0
            ' Keeps the window inside the primary screen's width.
            If XInitial + W_Renamed > Screen.PrimaryScreen.Bounds.Width Then XInitial = Screen.PrimaryScreen.Bounds.Width - W_Renamed

            YInitial = Y

            If YInitial < 0 Then YInitial = 0
            ' Keeps the bottom within 95% of the screen height, e.g. a 1080 screen and a 400-high
            ' window give a top of at most 626.
            If YInitial + H_Renamed > Screen.PrimaryScreen.Bounds.Height * 0.95 Then YInitial = Screen.PrimaryScreen.Bounds.Height * 0.95 - H_Renamed

        End If

        If Not ViewerVersion Then
            OpenSpecWindow(XInitial, YInitial, specwinUsageEnum.specwinUsageNormal)
        Else
            OpenSpecWindow(XInitial, YInitial, specwinUsageEnum.specwinUsageDataReview)
        End If

    End Sub

End Class
