' Handles mouse and drag interaction on the workspace diagram and the renumber view: choosing
' cursors, reacting to double clicks on labels and objects, inserting junctions dropped from the
' toolbox, and showing a properties popup after a held right click. The handlers share form state.
' WorkspaceDoubleClickFlag is set by the double-click handlers and cleared by the label mouse-down
' handler. WorkspaceMode decides both cursors and double-click behaviour. ActiveLabelObjectTag
' names the active label, negative for a pipe and positive for a junction. setcursor owns bmpDrag,
' icoDrag and crDrag, disposing of them on each call before it may build new ones.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraCharts

Imports Northwoods.Go
Imports NationalInstruments.Analysis.SignalGeneration

Partial Friend Class Workspace_Form
	Inherits System.Windows.Forms.Form
	' For dragging off the toolbar

	Friend Property FirstDrag As Boolean


	''' <summary>
	''' Responds to a double click on a pipe or junction label. If the label already sits at its
	''' default location, the properties window opens at once. Otherwise the object is selected and
	''' the user chooses between opening properties and snapping the label back to its default
	''' location.
	''' </summary>
	Friend Sub LBL_Objects_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) 'wksp

		' Double clicks are ignored while a popup is showing.
		If PopupFlag = True Then Exit Sub

		WorkspaceDoubleClickFlag = True

		Dim PipeTag As Integer
		Dim JctTag As Integer
		Dim DefaultLocation As Boolean
		Dim ItemName As String
		Dim myUserDefPropForm As General_RadioButtons_Form

		DefaultLocation = False

		' The sign of the tag picks the object kind: negative means a pipe and positive means a
		' junction. A zero tag matches neither branch.
		If ActiveLabelObjectTag < 0 Then
			' The pipe tag is stored negated, so its absolute value is looked up. A zero index
			' means no pipe matched, and the handler stops.
			PipeTag = PipeIndexFromTag(System.Math.Abs(ActiveLabelObjectTag))
			If PipeTag = 0 Then Exit Sub
			' A label already at its default location has nothing to move, so the active tag is
			' cleared and only the properties path is left.
			If Not PipeObj(PipeTag).WSLabelDefaultLocation Then
			Else
				ActiveLabelObjectTag = 0
				DefaultLocation = True
			End If
			ItemName = "Pipe"
		ElseIf ActiveLabelObjectTag > 0 Then 'Junction
			JctTag = JctIndexFromTag((ActiveLabelObjectTag))
			If JctTag = 0 Then Exit Sub
			If Not JctObj(JctTag).WSLabelDefaultLocation Then
			Else
				ActiveLabelObjectTag = 0
				DefaultLocation = True
			End If
			ItemName = "Junction"
		End If

		' With the label at its default location, the properties window opens directly, but only
		' when nothing else is selected in the workspace.
		If DefaultLocation Then
			If Not SelectedObjs.AnySelected Then
				If PipeTag > 0 Then
					WorkspacePipeIndex = PipeTag
					OpenSpecWindow(-1, -1, specwinUsageEnum.specwinUsageNormal)
				ElseIf JctTag > 0 Then
					WorkspaceJctIndex = JctTag
					OpenSpecWindow(-1, -1, specwinUsageEnum.specwinUsageNormal)
				End If
			End If
		Else
			' ActiveLabelObjectTag is unchanged on this path, so a positive value still means the
			' junction, and the pipe is passed with a negated index.
			If ActiveLabelObjectTag > 0 Then
				SelectObjectGraphics(JctTag, False)
			Else
				SelectObjectGraphics(-PipeTag, False)
			End If

			'Create the radio button form
			myUserDefPropForm = New General_RadioButtons_Form
			' Two-option dialog. OptChosen 0 maps to the first option (open properties) and 1 maps
			' to the second (move label). Any other value does nothing.
			With myUserDefPropForm
				.Text = "Action"
				.NumOptions = 2
				.OPT_GeneralOptions_Option1.Text = "Open " & ItemName & " Properties Window"
				.OPT_GeneralOptions_Option2.Text = "Move " & ItemName & " Label to Default Location"
				' Check the First option
				.OPT_GeneralOptions_Option1.Checked = True
				.ArrangeForm(False)
				.ShowExplanationLabel = False
				.ShowRemember = False
				.HelpID = 52
				.ShowDialog()
				Select Case .OptChosen
					Case 0
						If PipeTag > 0 Then
							WorkspacePipeIndex = PipeTag
							OpenSpecWindow(-1, -1, specwinUsageEnum.specwinUsageNormal)
						ElseIf JctTag > 0 Then
							WorkspaceJctIndex = JctTag
							OpenSpecWindow(-1, -1, specwinUsageEnum.specwinUsageNormal) 'Open junction spec window
						End If
					Case 1
						'move label to default location
						If PipeTag > 0 Then
							PipeObj(PipeTag).WSLabelDefaultLocation = True
							' Setting the flag before UpdateLabel lets the redraw place the label
							' at its default position.
							PipeObj(PipeTag).UpdateLabel(True)
						ElseIf JctTag > 0 Then
							JctObj(JctTag).WSLabelDefaultLocation = True
							JctObj(JctTag).UpdateJctLabel(True)
							' Junction labels also need the diagram-side label object refreshed,
							' and this is done after the junction's own label update.
							UpdateObjectLabel(JctObj(JctTag).GoJunction)
						End If
						' The label is no longer active after it has been reset.
						ActiveLabelObjectTag = 0

				End Select
			End With

			' Clears the selection made above once the dialog has closed.
			NoItemsSelected(False)
		End If

	End Sub

	Friend Sub LBL_Objects_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) 'wksp
		' A plain mouse-down cancels any pending double-click state left by the handlers above.
		WorkspaceDoubleClickFlag = False
	End Sub

	Friend Sub vw_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramWS.MouseEnter 'wksp

		Call setcursor()

	End Sub

	''' <summary>
	''' Chooses the diagram cursor from the object under the last input point, the active tool and
	''' WorkspaceMode. mousedown selects the grab-style cursors used during a press rather than the
	''' hover ones.
	''' </summary>
	Public Sub setcursor(Optional ByVal mousedown As Boolean = False)
		' Drag cursor resources from the previous call are released first, because a new set may
		' be built below for multi-junction mode.
		If bmpDrag IsNot Nothing Then
			bmpDrag.Dispose()
		End If
		If crDrag IsNot Nothing Then
			crDrag.Dispose()
		End If
		If icoDrag IsNot Nothing Then
			icoDrag.Dispose()
		End If

		Dim renveViaDiagram_PickObject As GoObject = DiagramWS.PickObject(True, True, DiagramWS.LastInput.DocPoint, True)
		Dim cursoronselection As Boolean = False
		If renveViaDiagram_PickObject IsNot Nothing Then
			' Leave the cursor of a handle alone
			If TypeOf renveViaDiagram_PickObject Is GoHandle Then
				Exit Sub
			End If
			' A pre-paste object counts as being on the selection
			If TypeOf renveViaDiagram_PickObject Is AFTView_PrePaste Then
				cursoronselection = True
			Else
				If DiagramWS.Selection.Contains(renveViaDiagram_PickObject) Then
					cursoronselection = True

				End If
			End If
		End If


		If mousedown = True Then
			' While relinking, resizing or rubber-band selecting, a cross is shown whatever the
			' workspace mode.
			If TypeOf DiagramWS.Tool Is GoToolRelinking Or TypeOf DiagramWS.Tool Is GoToolResizing Or TypeOf DiagramWS.Tool Is AFTRubberBandingTool Then
				DiagramWS.Cursor = Cursors.Cross
				DiagramWS.DefaultCursor = Cursors.Cross
			Else
				Select Case WorkspaceMode
					Case workspaceModeEnum.workspaceModeDrawSinglePipe, workspaceModeEnum.workspaceModeDrawMultiplePipe, workspaceModeEnum.workspaceModeAnnotate
						DiagramWS.Cursor = Cursors.Cross
						DiagramWS.DefaultCursor = Cursors.Cross
					Case workspaceModeEnum.workspaceModePan
						DiagramWS.Cursor = CursorHandGrab
						DiagramWS.DefaultCursor = CursorHandGrab
					Case Else
						If cursoronselection Then
							DiagramWS.Cursor = CursorMove
							DiagramWS.DefaultCursor = CursorMove
						Else
							DiagramWS.Cursor = Cursors.Default
							DiagramWS.DefaultCursor = Cursors.Default
						End If

				End Select
			End If


		Else

			Select Case WorkspaceMode
				Case workspaceModeEnum.workspaceModeDrawSinglePipe, workspaceModeEnum.workspaceModeDrawMultiplePipe, workspaceModeEnum.workspaceModeAnnotate
					DiagramWS.Cursor = Cursors.Cross
					DiagramWS.DefaultCursor = Cursors.Cross
				Case workspaceModeEnum.workspaceModePan
					DiagramWS.Cursor = CursorHandOpen
					DiagramWS.DefaultCursor = CursorHandOpen
				' In multi-junction placement the cursor is the image of the current toolbox
				' button, turned into an icon and then into a cursor. These objects are kept in
				' the fields so the next call can dispose of them.
				Case workspaceModeEnum.workspaceModeDrawMultipleJunctions
					Dim currentButton As Windows.Forms.ToolStripButton = currentMultiJctButton
					bmpDrag = New Bitmap(currentButton.Image)

					icoDrag = Icon.FromHandle(bmpDrag.GetHicon)
					crDrag = New Windows.Forms.Cursor(icoDrag.Handle)

					DiagramWS.Cursor = crDrag
					DiagramWS.DefaultCursor = crDrag
				Case Else
					If cursoronselection Then
						DiagramWS.Cursor = CursorMove
						DiagramWS.DefaultCursor = CursorMove
					Else
						DiagramWS.Cursor = Cursors.Default
						DiagramWS.DefaultCursor = Cursors.Default
					End If
			End Select

		End If

	End Sub

	''' <summary>
	''' Selects the pipe or junction under the mouse in the renumber view, matching the object kind
	''' currently being renumbered, and sets the renumber cursor.
	''' </summary>
	Public Sub SetRenumberCursorAtMouse(Optional ByVal mousedown As Boolean = False)
		' Set mouse position for cursor to the renumber view so object selection mimics actual clicking
		Dim SnapPoint As Point = DiagramRenumber.PointToClient(Cursor.Position)
		' Get point in renumber view for observers mouse with convert
		Dim mydocpt As PointF = DiagramRenumber.ConvertViewToDoc(SnapPoint)
		' The mouse position is used because the From location of a link
		' can be empty when the observer is not observing the link
		Dim myrect As RectangleF = New RectangleF(New PointF(mydocpt.X - 4, mydocpt.Y - 4), New SizeF(8, 8))

		' Gather all objects in that rectangle
		Dim PickColl As GoCollection = DiagramRenumber.Observed.PickObjectsInRectangle(True, True, myrect, CType(2, GoPickInRectangleStyle), Nothing, 1000)
		' The 8x8 document-unit box is centred on the mouse. For example, a mouse at (100, 50)
		' gives the box from (96, 46) to (104, 54). Up to 1000 objects inside it are examined.
		Dim jctobject As GoObject = Nothing
		Dim pipobject As GoObject = Nothing
		Dim lblobject As GoObject = Nothing
		' Option value 0 means junctions are being renumbered, and any other value means pipes.
		Dim renumbertype As Integer = GetOption(FORMMDI.Renumberer.FRM_ObjectRenumber, -1)
		Dim renumberjcts As Boolean = False
		If renumbertype = 0 Then
			renumberjcts = True
		End If
		' Save mouse detection when finished
		DiagramRenumber.Focus()

		' Search gathered list for junctions, pipes and labels of either pipes or junction images
		For Each renveViaViewObject As GoObject In PickColl
			' A pipe is accepted only if its line actually crosses the box and not merely its
			' bounds. When several objects of one kind are found, the last one wins.
			If TypeOf renveViaViewObject Is AFTView_Pipe Then
				' Should only ever pick up one pipe in the rectangle if it intersects the mouse actual point
				Dim pipis As AFTView_Pipe = DirectCast(renveViaViewObject, AFTView_Pipe)
				If pipis.PipeIntersectsRectangle(myrect) Then
					pipobject = renveViaViewObject
				End If

			ElseIf TypeOf renveViaViewObject Is AFTView_Junction Or TypeOf renveViaViewObject Is AFTDiagramImage Then
				jctobject = renveViaViewObject
			ElseIf TypeOf renveViaViewObject Is AFTDiagramLabel Then
				' For a label hit, the object that owns the label is recorded.
				lblobject = DirectCast(renveViaViewObject, AFTDiagramLabel).ParentObj
			End If
		Next
		' Find out if label or object has priority and use the object initially selected by the mouse
		'  also assure that a selection is actually present
		' If junction has priority then over the pipe
		If jctobject Is Nothing Then
		Else
			' A direct hit on an object of the kind being renumbered overrides a hit on a label,
			' so clicking a label selects its owner only when no such object is under the mouse.
			If renumberjcts Then
				lblobject = jctobject
			End If
		End If
		' If pipe is higher priority then anything over the pipe
		If pipobject Is Nothing Then
		Else
			If renumberjcts Then
			Else
				lblobject = pipobject
			End If
		End If


		' clear selection so upper right corner selection will work
		DiagramRenumber.Selection.Clear()
		' Add selection
		If lblobject Is Nothing Then
		Else

			If TypeOf lblobject Is AFTView_Junction Then
				If renumberjcts Then
					DiagramRenumber.Selection.Add(lblobject)
				End If
			Else
				If Not renumberjcts Then
					' PenWidth is set from the pen's current width before selection.
					DirectCast(lblobject, AFTView_Pipe).PenWidth = DirectCast(lblobject, AFTView_Pipe).Pen.Width
					DiagramRenumber.Selection.Add(lblobject)
				End If
			End If
		End If


		' Set the cursor
		If GetOption(FORMMDI.Renumberer.FRM_ObjectRenumber, -1) = 0 Then ' 0=Junction 1=Pipes
			DiagramRenumber.Cursor = CursorRenumberJct
			DiagramRenumber.DefaultCursor = CursorRenumberJct
		Else
			DiagramRenumber.Cursor = CursorRenumberPipe
			DiagramRenumber.DefaultCursor = CursorRenumberJct
		End If

		' Forces a repaint so the new selection shows at once.
		DiagramRenumber.Invalidate()

	End Sub

	Friend Sub vw_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramWS.MouseHover 'wksp
		Call setcursor()
	End Sub

	''' <summary>
	''' Routes a diagram double click to the right editor for junctions, pipes, legends, animation
	''' bars or annotations. Other objects are ignored. Select Case True takes the first case whose
	''' type test holds, so the order of the cases matters.
	''' </summary>
	Friend Sub vw_ObjectDoubleClicked(ByVal sender As Object, ByVal e As Northwoods.Go.GoObjectEventArgs) Handles DiagramWS.ObjectDoubleClicked 'wksp
		Dim PipeTag As Integer
		Dim JctTag As Integer
		Dim ThisPipe As AFTView_Pipe
		Dim ThisImage As AFTView_Junction
		Dim ThisAnnotation As AFTView_Annotation
		Dim ThisLegend As GoAFTLegend
		Dim ThisColorFeedbackBar As Northwoods.Go.GoNode
		Dim bSectionSwitch As Boolean

		bSectionSwitch = True

		Select Case bSectionSwitch
			Case TypeOf e.GoObject.ParentNode Is AFTView_Junction, TypeOf e.GoObject.ParentNode Is AFTDiagramLabel
				' When a label is hit, the clicked object itself is the label, and its owning
				' junction is used.
				If TypeOf e.GoObject.ParentNode Is AFTDiagramLabel Then
					ThisImage = DirectCast(DirectCast(e.GoObject, AFTDiagramLabel).ParentObj, AFTView_Junction)
				Else
					ThisImage = DirectCast(e.GoObject.ParentNode, AFTView_Junction)
				End If
				JctTag = ThisImage.AFTJunction.JctIndex

			Case TypeOf e.GoObject.ParentNode Is AFTDiagramImage

				ThisImage = DirectCast(e.GoObject.ParentNode, AFTView_Junction)
				JctTag = ThisImage.AFTJunction.JctIndex

			Case TypeOf e.GoObject.ParentNode Is AFTView_Pipe
				ThisPipe = DirectCast(e.GoObject.ParentNode, AFTView_Pipe)
				PipeTag = ThisPipe.AFTPipe.PipeIndex

			Case TypeOf e.GoObject.ParentNode Is AFTView_Annotation
				ThisAnnotation = DirectCast(e.GoObject.ParentNode, AFTView_Annotation)


			Case TypeOf e.GoObject.ParentNode Is GoAFTLegend
				ThisLegend = DirectCast(e.GoObject.ParentNode, GoAFTLegend)

			Case TypeOf e.GoObject.ParentNode Is Graphics.AFTAnimationScaleAnnotation Or TypeOf e.GoObject.ParentNode Is Graphics.AFTAnimationTimestepAnnotation
				ThisColorFeedbackBar = DirectCast(e.GoObject.ParentNode, Northwoods.Go.GoNode)

			Case Else
				Exit Sub
		End Select

		WorkspaceDoubleClickFlag = True

		' The renumber wizard ignores double clicks and keeps its mode, because it exits before
		' the mode reset below.
		If WorkspaceMode = workspaceModeEnum.workspaceModeRenumberWizard Then Exit Sub


		Select Case WorkspaceMode

			Case workspaceModeEnum.workspaceModeSelectObjects
				If PipeTag > 0 Then
					' For a pipe, the stored anchor point is passed in, and the flag keeps the
					' pipe from being moved when its window closes.
					LIN_Pipe_DblClick(AnchorX, AnchorY, PipeTag)
					DoNotMovePipeOnClose = True
				ElseIf JctTag > 0 Then
					WorkspaceJctIndex = JctTag
					IMG_Junction_DoubleClick(ThisImage)
				ElseIf ThisLegend IsNot Nothing AndAlso ThisLegend Is LBL_ColorMapLegend Then
					FORMMDI.WorkspaceLayers.OpenColorMapSetupFromLegendDoubleClick()
				ElseIf ThisColorFeedbackBar Is LBL_AnimationLegend Or ThisColorFeedbackBar Is lbl_AnimationTimeLegend Then
					FORMMDI.WorkspaceLayers.OpenColorMapSetupFromLegendDoubleClick()
				Else

					' Anything matched above that is not a pipe, junction, colour-map legend or
					' animation bar falls through to annotation handling.
					ComponentData.AnnotationMgr.DoAnnotationDoubleClick(1, ThisAnnotation)
				End If
				UndoFlag = editEnum.EditNone
		End Select

		' Every mode other than the renumber wizard returns to none after a double click, even
		' when no action ran.
		WorkspaceMode = workspaceModeEnum.workspaceModeNone  ' Reset WorkspaceMode.
		' Cause the status bar to be updated with the
		' workspace mode.
		FORMMDI.UpdateStatusBarObjectInfo(False)

	End Sub

	''' <summary>
	''' Handles drops on the diagram. A toolbox button dropped here inserts a junction of that
	''' button's type at the drop point. Shift and Ctrl held during the drop are passed on as
	''' KeyboardMode.
	''' </summary>
	Friend Sub vw_DragDrop(ByVal source As Object, ByVal e As DragEventArgs) Handles DiagramWS.DragDrop

		Dim KeyboardMode As CtrlKeyDownEnum

		If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.CtrlKeyDown Then
			' Shift + Ctrl Selected
			KeyboardMode = CtrlKeyDownEnum.Both
		ElseIf My.Computer.Keyboard.ShiftKeyDown Then
			' Shift Selected
			KeyboardMode = CtrlKeyDownEnum.Shift
		ElseIf My.Computer.Keyboard.CtrlKeyDown Then
			' Ctrl Selected
			KeyboardMode = CtrlKeyDownEnum.Ctrl
		Else
			' Neither Selected
			KeyboardMode = CtrlKeyDownEnum.None
		End If

		Dim freezeUI As Boolean
		Dim DoContinueOp As Boolean

		' If DoContinueOp comes back True, the drop is abandoned before anything is inserted.
		ClearOutputWindows(False, True, True, DoContinueOp, True)
		If (DoContinueOp) Then
			Exit Sub
		End If


		If e.Data.GetDataPresent("System.Windows.Forms.ToolStripItem", True) Then
			' Get the button that was selected
			Dim SelectedJctButt As Windows.Forms.ToolStripButton = CType(e.Data.GetData("System.Windows.Forms.ToolStripItem", True), Windows.Forms.ToolStripButton)
			' Create a multi-transaction so that ONLY one undo will reverse everything that happens next.
			DiagramWS.StartTransaction()
			' Translate the point to diagram coordinates from view coordinates.
			Dim RelCursorPoint As PointF = TranslateDiagramPoint(e.X, e.Y, DiagramWS)
			' The junction type key is the button name in upper case with the toolbox prefix
			' removed. For example, "ImgToolbox7" becomes "7", which CInteger then converts to the
			' junction type.
			Dim sTypeKey As String = ToUpperRENVEVIA(SelectedJctButt.Name).Replace("IMGTOOLBOX", "")
			freezeUI = False

			' Do the drop
			Dim JunctionTypeNumber As JunctionTypeEnum
			JunctionTypeNumber = CInteger(sTypeKey, freezeUI)

			' The insert runs between StartTransaction and FinishTransaction, so one undo reverses
			' everything JunctionDragEnd does.
			JunctionDragEnd(JunctionTypeNumber, RelCursorPoint.X, RelCursorPoint.Y, KeyboardMode, False, Nothing, "")
			DiagramWS.FinishTransaction("Insert Junction")

		End If


		' When a single label was just dragged, its owner is flagged as no longer at the default
		' label location, and the selection is cleared.
		If DiagramWS.Selection.Count = 1 Then

			Dim SelObj As GoObject
			Dim SelEnum As GoCollectionEnumerator = DiagramWS.Selection.GetEnumerator
			SelEnum.MoveNext()
			SelObj = SelEnum.Current
			If TypeOf SelObj Is AFTDiagramLabel Then
				If TypeOf SelObj Is AFTView_Junction Then
					DirectCast(SelObj.Parent, AFTView_Junction).AFTJunction.WSLabelDefaultLocation = False
				ElseIf TypeOf SelObj Is AFTView_Pipe Then
					DirectCast(SelObj.Parent, AFTView_Pipe).AFTPipe.WSLabelDefaultLocation = False
				End If


				DiagramWS.Selection.Clear()
				DiagramWS.Refresh()
			End If


		End If



		Select Case WorkspaceMode
			Case workspaceModeEnum.workspaceModeAnnotate  'Potential treelist
				' Set label

			Case workspaceModeEnum.workspaceModeDrawSinglePipe  'Potential treelist

			Case workspaceModeEnum.workspaceModeNone
				' It is unlikely that mode will ever change from none on drag

			Case workspaceModeEnum.workspaceModeRenumberWizard
				' Do nothing for now

		End Select

		DiagramWS.AbortTransaction()

		' Fixes the menu issue
		UndoFlag = editEnum.EditNone
		' Resets the undo state and refreshes the menus after every drop.
		ChangeMenus(1)

	End Sub

	Friend Sub vw_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DiagramWS.DragOver
		' Every drag over the diagram is shown with the copy effect.
		e.Effect = DragDropEffects.Copy
	End Sub


	''' <summary>
	''' Fires after the right button has been held. It shows the data popup for the junction under
	''' the mouse, or for the pipe if there is no junction. The timer is then stopped so the popup
	''' is raised only once per press.
	''' </summary>
	Friend Sub TimerRightMouseDown_Tick(ByVal sender As Object, ByVal e As EventArgs)
		' right click has been held down for popup data properties box
		If GoCurrentJunction Is Nothing Then
			If GoCurrentPipe Is Nothing Then
			Else
				Call globalToolTipShow(GoCurrentPipe.AFTPipe(), DiagramWS, PopUpConstants.popupSelectData, True) 'Show popup object properties
				ToolTipPropertiesShown = True
			End If
		Else
			Call globalToolTipShow(GoCurrentJunction.AFTJunction(), DiagramWS, PopUpConstants.popupSelectData, True)
			ToolTipPropertiesShown = True
		End If
		TimerRightMouseDown.Stop()
	End Sub



End Class
