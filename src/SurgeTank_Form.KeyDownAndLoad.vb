' Handles keyboard shortcuts, pre-display setup and pipe-grid sizing for the surge tank junction
' form. SetupFormBeforeLoad must run before the form is shown: it clears the cancel and jump
' state, builds a temporary junction object through SetFormObj, loads the junction and then stores
' two BuildData strings of that object. KeyDown toggles input highlighting on F2 (a double-click
' routes to the same branch), jumps between junctions on F5 and opens help on F1. DimGrid fills
' the target column widths and left edges in twips, and GridResize reports whether the pipe grid's
' actual sizes differ from those targets or from fixed row heights.
Partial Friend Class SurgeTank_Form
	Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform


	'====================================================
	Private Sub DimGrid()
		' When EXE_Mode is set, any error in the rest of this method is skipped instead of raised.
		If EXE_Mode Then
			On Error Resume Next
		End If

		' Each width is a difference of two constants, giving 600, 500, 900, 1000 and 1200 twips
		' for columns 0 to 4.
		GridWidth(0) = 4000 - 3400
		GridWidth(1) = 3400 - 2900
		GridWidth(2) = 5300 - 4400
		GridWidth(3) = 6500 - 5500
		GridWidth(4) = 7700 - 6500

		GridLeft(0) = ConvertPixelsToTwipsX(GRD_PipeData.Left)
		' Each column starts one pixel (in twips) after the previous one ends; for example, with
		' GridLeft(0) = 1500 and 15 twips per pixel, GridLeft(1) = 1500 + 600 + 15 = 2115.
		GridLeft(1) = GridLeft(0) + GridWidth(0) + GetTwipsPerPixelX
		GridLeft(2) = GridLeft(1) + GridWidth(1) + GetTwipsPerPixelX
		GridLeft(3) = GridLeft(2) + GridWidth(2) + GetTwipsPerPixelX
		GridLeft(4) = GridLeft(3) + GridWidth(3) + GetTwipsPerPixelX

	End Sub
	Private Sub SurgeTankForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick

		' A double-click is handled as an F2 press, so it toggles highlighting the same way.
		SurgeTankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))

	End Sub
	Private Sub SetFormObj()
		' Any previous object is dropped, and the new one is set up with junction type 24 and
		' flagged as temporary.
		FormJctObj = Nothing
		FormJctObj = New JunctionCommon
		FormJctObj.InitializeJctType(24)
		FormJctObj.ThisIsATempObj = True
	End Sub

    Private Sub SurgeTankForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000

		If KeyCode = System.Windows.Forms.Keys.F2 Then
			HighlightOn = Not HighlightOn

			' When the toggled state no longer matches the global highlight setting, the main
			' window's highlight option handler is called.
			If HighlightOn <> ParameterData.Highlight Then
                FORMMDI.MNU_OptionsHighlight(True)
            End If

            Dim Ctrl1 As System.Drawing.Color, Ctrl2 As System.Drawing.Color

            ' Ctrl1 colors the input boxes and Ctrl2 colors the needed-pipes label; when
            ' highlighting is off they revert to the window and control system colors.
            If HighlightOn Then
                Ctrl1 = GetHighlightColor()
                Ctrl2 = Ctrl1
                ' The needed-pipes note appears only when the junction has no connected pipes
                ' and the form holds a junction index above zero.
                If FormJctObj.NumberOfPipes < 1 And CurrentJctIndex > 0 Then
                    LBL_NeededPipes.Visible = True
                End If
            Else
                Ctrl1 = SystemColors.Window
                Ctrl2 = SystemColors.Control
                LBL_NeededPipes.Visible = False
            End If

            ' And binds tighter than Or here, so the box is highlighted when the liquid height is
            ' not marked unknown, or when the check valve is on and the initial-state option
            ' equals 1; otherwise it is grayed.
            If Not OPT_LiquidHeightUnknown.Checked Or FRM_CheckValve.AFTChecked And _
                GetOption(FRM_InitialCheckValveState, -1) = 1 Then
                TXT_ReferencePressure.BackColor = Ctrl1
            Else
                TXT_ReferencePressure.BackColor = SystemColors.Control
            End If
            TXT_Elevation.BackColor = Ctrl1
            LBL_NeededPipes.BackColor = Ctrl2
            TXT_SurfacePressure.BackColor = Ctrl1

            ' The tank area box is colored only when option 0 of the tank area choice is selected.
            If GetOption(FRM_SurgeTankArea, -1) = 0 Then
                TXT_TankArea.BackColor = Ctrl1
            Else
                TXT_TankArea.BackColor = SystemColors.Control
            End If

            ' Boxes for the optional features are recolored only while that feature is checked;
            ' otherwise they keep their current color.
            If FRM_ShortPipe.AFTCheckBox.CheckState = CheckState.Checked Then
                TXT_FrictionFactor.BackColor = Ctrl1
                TXT_PipeDiameter.BackColor = Ctrl1
                TXT_Length.BackColor = Ctrl1
                TXT_ElevChange.BackColor = Ctrl1
            End If
            If FRM_FlowRestrictor.AFTCheckBox.CheckState = CheckState.Checked Then
                TXT_Cd_In.BackColor = Ctrl1
                TXT_Cd_Out.BackColor = Ctrl1
                TXT_FlowArea.BackColor = Ctrl1
            End If
            If FRM_CheckValve.AFTChecked Then
                If OPT_ChkValveLossType_Cv.Checked Then
                    TXT_CheckValveCv.BackColor = Ctrl1
                Else
                    TXT_CheckValveCv.BackColor = SystemColors.Control
                End If
                TXT_DeltaPressure.BackColor = Ctrl1
            Else
                TXT_DeltaPressure.BackColor = SystemColors.Window
            End If

            If FRM_DippingTube.AFTCheckBox.CheckState = CheckState.Checked Then
                TXT_DippingTubeHeight.BackColor = Ctrl1
                TXT_Polytropic.BackColor = Ctrl1
                TXT_TankHeight.BackColor = Ctrl1
            Else
                TXT_TankHeight.BackColor = SystemColors.Window
            End If

            EventOperatorUndefinedCheck()
            'This is to prevent intercepting the check to open form
            'it can now be opened from EnterPressed
            'part for setup
        ElseIf (eventArgs.Modifiers = Keys.Control) And _
            (eventArgs.KeyCode = Keys.K) Then
            'filters out check for form
        ElseIf (KeyCode = System.Windows.Forms.Keys.F5) And (MaxJctIndex > 1) And (FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump) Then
			'JUMP TO (SHIFT)
            Select Case eventArgs.Modifiers
                ' Control negates the current index, Shift passes True as the second argument, and
                ' both together do both; with no modifier the index is passed unchanged with
                ' False. BTN_Jump_Click then carries out the jump to the chosen index.
                Case System.Windows.Forms.Keys.Control
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                Case System.Windows.Forms.Keys.Shift
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                Case Else
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
            End Select
            BTN_Jump_Click(BTN_Jump, New System.EventArgs())
            KeyCode = 0
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        End If
    End Sub


    Public Sub SetupFormBeforeLoad()

        ' Resetting these first means no earlier cancel or pending jump carries over into this
        ' session of the form.
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0

        SetFormObj()
        SetTabIconImages()
        Me.TAB_Specs.ImageList = TabIcons
        SetFormStyles(Me, 0)
        New_JctLoad()
        'set to tab
        TAB_Specs.SelectedTab = TAB_TankModel
        'size grid
        SizeGridGeneric(GRD_SurgeTankVolume, 10, 0, False, False)


        TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
        TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green

        TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
        TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green

        TAB_Event.SelectedIndex = 0
        TAB_TransientData.SelectedIndex = 0

        ' Both snapshots are taken after New_JctLoad, so they reflect the loaded junction; they
        ' differ only in BuildData's second argument.
        SuppressClearOutput = True
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)

    End Sub

    Private Sub SurgeTankForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Enter activates OK only when the preference asks for it; otherwise Enter has no default
        ' button.
        If GeneralPref.EnterToCloseForm = True Then
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If
        SetFonts(Me)
    End Sub

    ''' <summary>
    ''' Returns True at the first mismatch found, checking column widths against GridWidth, then the
    ''' header row, then every other row.
    ''' </summary>
    Private Function GridResize()
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim I As Short


        With GRD_PipeData
            GridResize = False

            For I = 0 To .Cols - 1
                If .ColWidth(I) <> GridWidth(I) Then
                    GridResize = True
                    Exit Function
                End If
            Next I

            ' The header row is expected to be 15 * 30 = 450 twips high and each data row 285
            ' twips.
            If .RowHeight(0) <> 15 * 30 Then
                GridResize = True
            Else
                For I = 1 To .Rows - 1
                    If .RowHeight(I) <> 285 Then
                        GridResize = True
                        Exit Function
                    End If
                Next I

            End If
        End With
    End Function

End Class
