' Drives the check valve junction specification window. ArrangeForm hides, relabels and restacks
' controls once, and a ComplexityLevel gate hides the design-alert, sizing and design parts.
' SetFormObj creates a temporary junction, FormJctObj, that the window works on.
' LoadDataFromCustomObj fills it from a custom junction and then pushes it into the controls, with
' LoadFlag raised for the whole load. UnloadJctData validates the controls, writes them back into
' FormJctObj, copies that into JctObj(CurrentJctIndex) and updates raw data references. Tab-change
' handlers recompute tab icons from control state, and timers flash the constants button.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraTreeList.Columns
Imports C1.Win.C1FlexGrid
Imports CodeBase.ComponentData
Imports CodeBase.CommonConstants
Imports CodeBase.Enums


Partial Friend Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iSpecWinOptimization

	''' <summary>
	''' Frame positions below are computed from the Top and Height of frames set just before them.
	''' Reordering these steps therefore moves frames relative to stale values.
	''' </summary>
	Private Sub ArrangeForm()
		
		'Arranges objects on form
				
		SetFormStyles(Me, 0)
		
        'Hide transient tab
        '-----------------------------------------------------
        TAB_Transient.TabVisible = False
		' The inertia model tab is hidden along with the transient tab, so neither page can be
		' reached from the tab strip.
		TAB_InertiaModel.TabVisible = False
        'Hide data point tab
        TAB_Curve.Visible = False
		
		'Hide restricted area controls
		'----------------------------
		BTN_CVInfo.Visible = False
		' Each restricted-area control is hidden one by one here, and their enclosing frame is
		' also hidden further down.
		BTN_CVGuide.Visible = False
		BTN_FLInfo.Visible = False
		LBL_FLOptional.Visible = False
		BTN_FDInfo.Visible = False
		LBL_FDOptional.Visible = False
		BTN_IDInfo.Visible = False
		LBL_IDOptional.Visible = False
		LBL_ID.Visible = False
		TXT_ID.Visible = False
		CMB_IDUnits.Visible = False        
        LBL_xt.Visible = False
		TXT_xt.Visible = False
		LBL_FL.Visible = False
		TXT_FL.Visible = False
		LBL_FD.Visible = False
		TXT_FD.Visible = False

		'Hide resistance curve loss model option
		'-----------------------------------------
		OPT_Loss_ResistanceCurve.Visible = False
		
		'Hide constants
		BTN_Constants.Visible = False

        'Hide restricted area frame
        FRM_RestrictedArea.Visible = False

        'Swing check valve controls
        '-----------------------------
        FRM_ValveCvData.Visible = False
        LBL_ValveType.Visible = False
        CMB_DynPerformance.Visible = False
        GRA_DynPerformance.Visible = False
        LBL_ThorleyReference.Visible = False
        FRM_LossValues.Visible = True   'For JET - show loss data always
		FRM_LossModel.Height = 77       'For JET - make just bigger than loss selections
		
		' Frames stack downward with a 5 pixel gap: Top = previous Top + previous Height + 5. With
		' the loss model frame just set to 77 high, the base area frame lands 82 pixels below the
		' loss model frame's top.
		FRM_BaseAreaType.Top = FRM_LossModel.Top + FRM_LossModel.Height + 5
		' Bottom-aligns the base area text box inside its frame, 1 pixel above the frame's lower
		' edge.
		TXT_BaseArea.Top = FRM_BaseAreaType.Top + FRM_BaseAreaType.Height - TXT_BaseArea.Height - 1
		FRM_CloseVelocity.Top = FRM_BaseAreaType.Top + FRM_BaseAreaType.Height + 5
		' The close-velocity frame is made taller by exactly the height of the forward-velocity
		' note label so the note fits inside it.
		FRM_CloseVelocity.Height = FRM_CloseVelocity.Height + LBL_ForwardVelNote.Height
		' The delta pressure frame shares the close-velocity frame's Top, so the two sit on the
		' same row.
		FRM_DeltaPressure.Top = FRM_CloseVelocity.Top
		
		' Places the loss text box 5 pixels to the right of the end of its label.
		TXT_Loss.Left = LBL_Loss.Left + LBL_Loss.Width + 5		
		
		' Pins the size caution label 62 pixels above the bottom of the tab folder and 25 pixels
		' from the left.
		LBL_DimensionalSizeCaution.Top = _FRM_TabFolder_0.Bottom - 62
		LBL_DimensionalSizeCaution.Left = 25
		LBL_DecelCalcInt.Visible = False
		TXT_DecelCalcInt.Visible = False
		LBL_DecelCalcIntUnits.Visible = False
        ' In WinForms text, the ampersand makes the following letter the access key, so this
        ' option shows "Cv" with v usable as its mnemonic.
        OPT_Loss_Cv.Text = "C&v"
        FRM_DeltaPressure.Text = "Delta Pressure/Head to Reopen"
        ' The angle captions use Θ for the disc angle and α for the orientation angle; the
        ' Cv-vs-theta grid header uses the same Θ.
        LBL_FullyOpenAngle.Text = "Θ When Fully Open (deg):"
        LBL_FullyClosedAngle.Text = "Θ When Fully Closed (deg):"
        LBL_ValveOrientationAngle.Text = "α (deg):"
        FRM_ValveCvData.Text = "Valve Loss vs. Θ Data"

		'Initial pressure frame
		LBL_InitialPressure.Visible = False 'Set to invisible since no need to display
		LBL_InitialTemperature.Visible = False
		TXT_InitialTemperature.Visible = False
		CMB_InitialTemperatureUnits.Visible = False
		' Moves the pressure box and its units combo down 5 pixels into the space left by the
		' hidden label.
		TXT_InitialPressure.Top = TXT_InitialPressure.Top + 5
		CMB_InitialPressureUnits.Top = CMB_InitialPressureUnits.Top + 5
		
		' The initial pressure frame is given the display frame's height (72) so the two frames
		' line up.
		FRM_Display.Height = 72		
		FRM_InitialPressure.Height = FRM_Display.Height
				
		' Resized so the Open option, moved to Top 82, sits inside the 111 pixel high frame below
		' the Closed option.
		FRM_SpecialCondition.Height = 111
        FRM_SpecialCondition.Width = 187
        OPT_SpecialCondition_Closed.Text = "Closed (stays closed)"        
        OPT_SpecialCondition_Open.Top = 82
        OPT_SpecialCondition_Open.Text = "Open (stays open)"
        ' The reopen check box is shown but starts disabled.
        CHK_AllowReopen.Visible = True
        CHK_AllowReopen.Enabled = False
		
		' The design frame goes 7 pixels below the initial pressure frame, and the icon frame goes
		' 7 pixels below the design frame.
		FRM_Design.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7
		
        FRM_Icon.Top = FRM_Design.Top + FRM_Design.Height + 7
		
		'Flag icons
		TAB_OpeningTransient.Image = My.Resources.aft16_Flag_Blue
        TAB_ClosingTransient.Image = My.Resources.aft16_Flag_Green
		
		'Hide sizing page
		TAB_Sizing.TabVisible = False
		
		' Sets one tab stop at 50 in the costs list so tab-separated text lines up in columns.
		SetTabStopsInAFTListBox(LST_CostsInfo, New Integer() {50})
				
		' Both grids are passed a maximum-row value of 1 through SetGridMaxRows.
		SetGridMaxRows(GRD_LossMultiplier, 1)
		SetGridMaxRows(GRD_CvVsTheta, 1)
		
		'Initialize graph
		GRA_Curve.SetDefaultStyle(True, Nothing, Nothing)

        ' Diagram and orientation-angle pictures come from the project's embedded resources.
        PIC_CheckValveDiagram.Image = My.Resources.swing_check_valve
        PIC_ValveOrientationAngle.Image = My.Resources.Pipe_Slope_Angle
        '  -------------------------------------------------------------     End JET portion

        'If not using JET Goal Seek capability, and firewall then hide controls for JET analysis
        '----------------------------------------------------------------------------------------

        If ComplexityLevel < 100 Then 'FIREWALL JET Goal-Seek analysis allowed
        Else
            ' This branch runs only when ComplexityLevel is 100 or more; below 100 every control
            ' keeps the state set above.
            TAB_DesignAlerts.TabVisible = False
            TAB_Sizing.TabVisible = False

            LBL_InitialTemperature.Visible = False
            TXT_InitialTemperature.Visible = False
            CMB_InitialTemperatureUnits.Visible = False
            ' This second 5 pixel shift adds to the one made earlier in this method, so in this
            ' branch the pressure controls end 10 pixels below where they started.
            TXT_InitialPressure.Top = TXT_InitialPressure.Top + 5
            CMB_InitialPressureUnits.Top = CMB_InitialPressureUnits.Top + 5

            ' With the design frame hidden, the icon frame moves up to 7 pixels below the initial
            ' pressure frame, taking the design frame's slot.
            FRM_InitialPressure.Height = FRM_Display.Height
            FRM_Design.Visible = False
            FRM_Icon.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7
        End If
        '---------------------------------------------------------     

        TAB_Specs.SelectedIndex = 0
		
	End Sub
    
	''' <summary>
	''' The setter only ever hides the status tab, for global edit use; no other value makes it
	''' visible again.
	''' </summary>
	Public Property FormUsage() As GlobalDeclarations.specwinUsageEnum Implements iSpecWin.FormUsage 
       Get
           Return mvarFormUsage
       End Get
       Set(ByVal Value As GlobalDeclarations.specwinUsageEnum)
           mvarFormUsage = Value
           If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
               TAB_Status.TabVisible = False
           End If
       End Set
	End Property
    ''' <summary>
    ''' Any previous temp object is dropped and replaced by a fresh one flagged as temporary and
    ''' initialized as a check valve type. This must run before code that reads FormJctObj.
    ''' </summary>
    Private Sub SetFormObj()
        
        'Sets temp form object to current Junction
        '---------------------------------------------------------
        
        FormJctObj = Nothing
        FormJctObj = New JunctionCommon
        FormJctObj.ThisIsATempObj = True
        FormJctObj.InitializeJctType(JunctionTypeLists.CheckValve)
        
    End Sub
	
    ''' <summary>
    ''' Copies the constraint list and cost option from the controls into the temp junction's check
    ''' valve data; in EXE_Mode, errors are skipped.
    ''' </summary>
    Private Sub TransferOptimizationData()

        'Transfers optimization data to junction

        If EXE_Mode Then On Error Resume Next


        With FormJctObj.JCheckValve

            'Clear constraints
            '------------------------------
            If IsAutomatedSizingUsedAny() Then
                ' Constraints are cleared and rebuilt from the checked items only when automated
                ' sizing is in use; otherwise the existing constraints are left as they are.
                .ClearConstraints()
                Dim item As AFTListItem
                For Each item In LST_Constraints.CheckedItems
                    .AddConstraint(item.Name)
                Next item
            End If

            ' The cost option maps to OptimizeFlag as do-not-include 0, cost report only 2, and
            ' all 3. If none is checked, the flag keeps its previous value.
            If OPT_IncludeCost_DoNotInclude.Checked = True Then
                .OptimizeFlag = 0
            ElseIf OPT_IncludeCost_CostReportOnly.Checked = True Then
                .OptimizeFlag = 2
            ElseIf OPT_IncludeCost_All.Checked = True Then
                .OptimizeFlag = 3
            End If

        End With

    End Sub
	
	''' <summary>
	''' Turns the window into a viewer: OK is hidden, Cancel reads Close, jump and same-as/custom
	''' list selection are disabled, and the read-only label takes OK's spot.
	''' </summary>
	Private Sub SetupReadOnly()
		BTN_OK.Visible = False
		BTN_Cancel.Text = "Close"
		BTN_Jump.Enabled = False
		CMB_SameAs.Enabled = False
		LBL_SameAs.Enabled = False
		CMB_CustomList.Enabled = False
		LBL_CustomList.Enabled = False
		
		With LBL_ReadOnly
			.Left = BTN_OK.Left
			.Top = BTN_OK.Top
			.Visible = True
		End With
		
	End Sub
	
    ''' <summary>
    ''' Order matters: custom data is set up, copied into FormJctObj with its name, optimization
    ''' data is transferred, raw data is rebuilt, the custom data is unloaded, and only then are the
    ''' controls filled. CustomIndex is not changed here.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)

        'Copies data from custom object into form object
        '----------------------------------------

        If EXE_Mode Then On Error Resume Next
        ' LoadFlag stays True until the controls are filled; the flash timer and constants click
        ' in this file test it and skip their work while it is True.
        LoadFlag = True

        Dim TempStr As String

        Dim NumItems As Integer

        With CustomJctObj(CustomIndex)

            'Copy common data
            .SetUpCustomData(Nothing, "")

            'Copy custom object data to form object
            FormJctObj.SetInternalToCustomJct(CustomJctObj(CustomIndex))

            'Copy name to form object
            FormJctObj.CustomName = CustomJctObj(CustomIndex).CustomName

            'Transfer optimization data to junction
            TransferOptimizationData()

            'Check for raw data object
            If CustomJctObj(CustomIndex).IsThereRawData(1) Then

                ' Any existing TempRawDataObj is replaced by one parsed from the custom junction's
                ' first stored data set, with both its file name and key set to "None".
                TempRawDataObj = Nothing
                TempRawDataObj = New RawDataSet
                FormJctObj.RawDataFileName = "None"

                'Deal with stored formatted data
                TempStr = CustomJctObj(CustomIndex).Item(1).BuildDataSetData(True)
                ' NumItems is set to 1 before it is handed to the parser along with the formatted
                ' data string.
                NumItems = 1
                TempRawDataObj.ParseDataSetData(TempStr, NumItems, True)

                TempRawDataObj.RefKey = "None" 'set default key to None

            End If
        End With


        'Remove data from junction
        CustomJctObj(CustomIndex).UnloadCustomData()

        'Copy data to form
        Load_CheckValveData()

        ' Cleared only after Load_CheckValveData, so handlers that fire while the controls are
        ' filled still see LoadFlag as True.
        LoadFlag = False
        '---------------------------

        If HighlightOn = -1 Then ToggleHighlightTwice()

    End Sub
    
	''' <summary>
	''' Builds identical header layouts on the opening and closing transient grids. The third header
	''' depends on the absolute/percent option and the loss model: absolute with Kv gives "Kv",
	''' while percent with K gives "% K of Steady State".
	''' </summary>
	Private Sub LoadTransientGridHeaders()
		
		'Loads grid headers
		'-----------------------------------------------------
		
		Dim j As Integer
		
        'Set up grid dimensions
        '-------------------------
        With GRD_TransientData_OpeningTransient
            .Cols = 3
            SetGridMaxRows(GRD_TransientData_OpeningTransient, 1)
            ' vbCrLf splits the header text across two lines in the fixed row.
            .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
            ' The time header takes the user's preferred time unit, so it follows the unit
            ' preference.
            .set_TextMatrix(0, 1, "Time" & vbCrLf & "(" & ComponentData.ParameterData.PreferredUnits(Units.TimeEnum) & ")")
            If OPT_AbsoluteTransient_Absolute.Checked = True Then
                If OPT_Loss_Cv.Checked Then
                    .set_TextMatrix(0, 2, "Cv")
                ElseIf OPT_Loss_KvConstant.Checked Then
                    .set_TextMatrix(0, 2, "Kv")
                ElseIf OPT_Loss_KConstant.Checked Then
                    .set_TextMatrix(0, 2, "K")
                ElseIf OPT_Loss_ResistanceCurve.Checked Then
                    .set_TextMatrix(0, 2, "Loss" & vbCrLf & "Multiplier")
                End If
            Else
                If OPT_Loss_Cv.Checked Then
                    .set_TextMatrix(0, 2, "% Cv of " & vbCrLf & "Steady State")
                ElseIf OPT_Loss_KvConstant.Checked Then
                    .set_TextMatrix(0, 2, "% Kv of " & vbCrLf & "Steady State")
                ElseIf OPT_Loss_KConstant.Checked Then
                    .set_TextMatrix(0, 2, "% K of " & vbCrLf & "Steady State")
                End If
            End If
            ' Row 0 is the header; data rows 1 to Rows-1 are numbered "1" onward. With a single
            ' row the loop does not run.
            For j = 1 To .Rows - 1
                .set_TextMatrix(j, 0, ToSTR(j))
            Next j
            ' FixedAlignment centers the header cells, while ColAlignment centers the point
            ' numbers and right-aligns the numeric columns.
            .set_FixedAlignment(0, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_FixedAlignment(1, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_FixedAlignment(2, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_ColAlignment(0, AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(1, AlignmentSettings.flexAlignRightCenter)
            .set_ColAlignment(2, AlignmentSettings.flexAlignRightCenter)

            SizeGridGenericTopBottomRowsOnly(GRD_TransientData_OpeningTransient, 10, 0)
        End With

        ' The closing grid repeats the opening grid's setup exactly, so changes to one block need
        ' the same change in the other.
        With GRD_TransientData_ClosingTransient
            .Cols = 3
            SetGridMaxRows(GRD_TransientData_ClosingTransient, 1)
            .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
            .set_TextMatrix(0, 1, "Time" & vbCrLf & "(" & ComponentData.ParameterData.PreferredUnits(Units.TimeEnum) & ")")
            If OPT_AbsoluteTransient_Absolute.Checked = True Then
                If OPT_Loss_Cv.Checked Then
                    .set_TextMatrix(0, 2, "Cv")
                ElseIf OPT_Loss_KvConstant.Checked Then
                    .set_TextMatrix(0, 2, "Kv")
                ElseIf OPT_Loss_KConstant.Checked Then
                    .set_TextMatrix(0, 2, "K")
                ElseIf OPT_Loss_ResistanceCurve.Checked Then
                    .set_TextMatrix(0, 2, "Loss" & vbCrLf & "Multiplier")
                End If
            Else
                If OPT_Loss_Cv.Checked Then
                    .set_TextMatrix(0, 2, "% Cv of " & vbCrLf & "Steady State")
                ElseIf OPT_Loss_KvConstant.Checked Then
                    .set_TextMatrix(0, 2, "% Kv of " & vbCrLf & "Steady State")
                ElseIf OPT_Loss_KConstant.Checked Then
                    .set_TextMatrix(0, 2, "% K of " & vbCrLf & "Steady State")
                End If
            End If
            For j = 1 To .Rows - 1
                .set_TextMatrix(j, 0, ToSTR(j))
            Next j
            .set_FixedAlignment(0, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_FixedAlignment(1, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_FixedAlignment(2, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_ColAlignment(0, AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(1, AlignmentSettings.flexAlignRightCenter)
            .set_ColAlignment(2, AlignmentSettings.flexAlignRightCenter)

            SizeGridGenericTopBottomRowsOnly(GRD_TransientData_ClosingTransient, 10, 0)
        End With
        '----------------


    End Sub
    
	''' <summary>
	''' With the estimate-fluid-velocity option checked, the columns become Max Reverse Velocity and
	''' Deceleration. Otherwise they are Θ plus Cv or Kv, and with any other loss model the third
	''' header is left unchanged.
	''' </summary>
	Private Sub LoadValveCvDataGridHeaders()
		
		'Loads grid headers
		'-----------------------------------------------------
		
		Dim j As Integer
		
        'Set up grid dimensions

        With GRD_CvVsTheta
            'JET - CV VS THETA TABLE HEADERS
            If OPT_EstimateFluidVel.Checked = True Then
                .Cols = 3
                .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
                .set_TextMatrix(0, 1, "Max Reverse" & vbCrLf & "Velocity")
                .set_TextMatrix(0, 2, "Deceleration")

            Else
                .Cols = 3
                .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
                .set_TextMatrix(0, 1, "Θ (deg)")
                If OPT_Loss_Cv.Checked Then
                    .set_TextMatrix(0, 2, "Cv")
                ElseIf OPT_Loss_KvConstant.Checked Then
                    .set_TextMatrix(0, 2, "Kv")
                End If
            End If
            '--------------------------------

            For j = 1 To .Rows - 1
                .set_TextMatrix(j, 0, ToSTR(j))
            Next j
            .set_FixedAlignment(0, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_FixedAlignment(1, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_FixedAlignment(2, CInt(C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter))
            .set_ColAlignment(0, AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(1, AlignmentSettings.flexAlignRightCenter)
            .set_ColAlignment(2, AlignmentSettings.flexAlignRightCenter)

            SizeGridGenericTopBottomRowsOnly(GRD_CvVsTheta, 10, 0)
        End With
		
	End Sub
    
	''' <summary>
	''' Returns True only after the temp object has been copied into JctObj(CurrentJctIndex).
	''' Validation failure, a user cancel, an inconsistency or the -999 cancel code each exit with
	''' False.
	''' </summary>
	Private Function UnloadJctData() As Boolean
        '
        'Unload data form form into temp form object
        '
        'Checks for changes in the junction number when unloading data.

        Dim OldRawDataFileName As String
        ' One flag per parent junction, sized from ScenarioMgr.NumParentJcts and passed to
        ' UpdateScenarioJct.
        Dim ChangeInfo(ScenarioMgr.NumParentJcts) As Boolean
        Dim msg As String
        ' Stays True unless the junction number changed with cCurrentJctIndex above 0; when it is
        ' False, the steady/transient consistency check below is skipped.
        Dim ChangeParentJctName As Boolean = True
        Dim txt_Num As String

        If EXE_Mode Then On Error Resume Next

        ' Every path that returns False leaves JctObj untouched.
        If DataOnCloseOK() = False Then
            UnloadJctData = False
            Exit Function
        End If

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            'See if a jnct change will result in a model change, if not no prompt
            txt_Num = cTXT_JctNumber.Text
            ' Compares the typed junction number against the temp object's number to detect a
            ' renumber.
            If CInteger(txt_Num, False) <> FormJctObj.Number Then
                If cCurrentJctIndex > 0 Then
                    ChangeParentJctName = False
                    SuppressClearOutput = False
                    ' A True return from UserCancelCheck means the user cancelled; the saved state
                    ' is restored before returning False.
                    If UserCancelCheck(False, False) Then   'Do not update parent
                        SuppressClearOutput = True
                        ModelSavedStateAfterClose = ModelSavedFlag
                        UnloadJctData = False
                        Exit Function
                    End If
                    'This case allows for change in Number but the othe properties similar to generic
                    'Therefor we want to prompt for clear results.  To do this set the ModelSaveFlag
                    'Differently than if it is a generic change
                    '------------------------------------------
                    ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                    '------------------------------------------
                End If
            End If
        End If
        '-----------------------------------------------------------------------------------------------------------
        Transfer_CheckValve_Data(True)

        If FormUsage = specwinUsageEnum.specwinUsageNormal And ChangeParentJctName = True Then
            ' SteadyTransientConsistent fills msg with the reason it fails, and that text is shown
            ' before refusing to close.
            If Not FormJctObj.JCheckValve.SteadyTransientConsistent(FormJctObj, msg) Then
                ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                UnloadJctData = False
                Exit Function
            End If
        End If

        'Get outputSaveFlag that would result from change in junction data
        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            ' The save state is derived by comparing the current junction against the build
            ' strings captured when the window opened.
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
            'Return if cancel
            If ModelSavedStateAfterClose = -999 Then
                ModelSavedStateAfterClose = ModelSavedFlag
                UnloadJctData = False
                Exit Function
            End If

        End If

        With JctObj(CurrentJctIndex)
            OldRawDataFileName = .RawDataFileName

            ' Remove old raw data reference
            If .RawDataFileName <> FormJctObj.RawDataFileName And Not EmptyString(.RawDataFileName) Then
                RawDataManager.RemoveRawDataReference(.RawDataFileName, .Number, ScenarioMgr.CurrentNumber)
            End If

            ' The temp object's data is copied into the real junction with mode 2.
            .CopyMeFrom(FormJctObj, 2)
        End With

        ' A changed icon size on a selected junction flags a graphics redraw.
        If FormJctObj.ImageSize <> JctObj(CurrentJctIndex).ImageSize And JctObj(CurrentJctIndex).Selected = True Then
            GraphicsChange = True
        End If

        'Allow unlock after unloading form data
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            ' The final transfer runs only for the two normal usage modes, not for global edit.
            DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If
        With JctObj(CurrentJctIndex)
            ' When ElevationSpecified is 2, this junction's elevation and units are remembered as
            ' the last values entered.
            If ParameterData.ElevationSpecified = 2 Then    '2 to save last value
                ParameterData.LastElevation = .Elevation
                ParameterData.LastElevationUnits = .ElevationUnits
            End If
        End With

        ' Example: old file "A" and new file empty sets 4, so the scenario is updated and
        ' references move from "A" to the empty name below.
        If EmptyString(JctObj(CurrentJctIndex).RawDataFileName) And Not EmptyString(OldRawDataFileName) Then
            TempRawDataOverwrite = 4
        End If

        ' Only overwrite codes 1 and 4 trigger the scenario junction update and the move of raw
        ' data references.
        If TempRawDataOverwrite = 1 Or TempRawDataOverwrite = 4 Then

            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).UpdateScenarioJct(CurrentJctIndex, ChangeInfo, False)
            RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(CurrentJctIndex).Number, 1, OldRawDataFileName, JctObj(CurrentJctIndex).RawDataFileName)
        End If

        UnloadJctData = True

    End Function
    ''' <summary>
    ''' Any selection in this list is cleared at once whenever it holds items, so the list acts as
    ''' display only.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged

		With LST_Undefined
			If .AFTList.Count > 0 Then .SelectedIndex = -1
		End With
		
	End Sub
	
    ''' <summary>
    ''' The status list is refreshed only when the status tab is the one selected; the transient,
    ''' optional and design-alert tab icons are recomputed on every page change.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
        '
        If TAB_Status.IsSelected Then UpdateStatusList()
        CheckTransientOnTab()
        CheckOptionalDataOnTab()
        CheckDesignAlertsOnTab()

    End Sub

    ''' <summary>
    ''' Icon 4 appears when the design factor text is not exactly "1" or a special condition is set.
    ''' The test is a string comparison, so "1.0" also counts as changed.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()
        With TAB_Optional
            .Text = TAB_Optional.Text.Trim
            If TXT_DesignFactorJct.Text <> "1" Or Not OPT_SpecialCondition_None.Checked Then
                .ImageIndex = 4
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub


    ''' <summary>
    ''' Icon 1 appears only when the none-transient option is checked and the opening or closing
    ''' grid has varying Y data. The opening grid is checked first, and the closing grid is loaded
    ''' into the same throwaway data set only if the opening grid does not vary.
    ''' </summary>
    Private Sub CheckTransientOnTab()


        Dim Check As Boolean
        Dim TabImage As Integer
        Dim TempDataSet As RawDataSet

        With TAB_Transient
            If OPT_ApplyTransient_None.Checked Then
                TempDataSet = New RawDataSet
                With TempDataSet
                    .ResetNumYGroups(1)
                    .XUnits = ComponentData.ParameterData.PreferredUnits(Units.TimeEnum)
                    .YUnits(1) = "None"
                    .TransferDataFromGrid(GRD_TransientData_OpeningTransient, 1, 1, 1, 0)
                    Check = .YDataVaries(1)
                    If Check = False Then
                        .ClearAllXYData()
                        .ResetNumYGroups(1)
                        .XUnits = ComponentData.ParameterData.PreferredUnits(Units.TimeEnum)
                        .YUnits(1) = "None"
                        .TransferDataFromGrid(GRD_TransientData_ClosingTransient, 1, 1, 1, 0)
                        Check = .YDataVaries(1)
                    End If
                End With
                TempDataSet = Nothing
            Else
                ' Any transient option other than none gives no icon.
                Check = False
            End If

            TAB_Transient.Text = TAB_Transient.Text.Trim
            If Check Then
                TabImage = 1
            Else
                TabImage = -1
            End If
            .ImageIndex = TabImage
        End With

    End Sub



    Private Sub TXT_MaxAxisValue_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_MaxAxisValue.TextChanged
		
		' Writes the axis maximum straight into the temp object and enables Update Graph, so the
		' graph is redrawn only when the user asks.
		FormJctObj.SpecificJunctionType.MaxGraphX = CSingle(TXT_MaxAxisValue.Text, False, False)
        BTN_UpdateGraph.Enabled = True
	End Sub

    ''' <summary>
    ''' Sets Cancelled and DialogResult.Cancel before closing, so nothing is copied back into the
    ''' junction.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
		
        'Exit subroutine - discard changes
        '--------------------------------------------------------------------------
        Cancelled = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing the notes also refreshes the notes tab icon, which CheckNotesOnTab derives from the
    ''' text.
    ''' </summary>
    Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ClearText.Click
        TXT_Notes.Text = ""
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

    End Sub
    Private Sub TXT_Notes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Notes.Leave
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub


    Private Sub BTN_Constants_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Constants.Click

        'Show the "Calculate Constants" form
        '-----------------------------------------------------------

        If EXE_Mode Then On Error Resume Next
        '---------------------------------------------------------       

        'Check for Custom Name
        '----------------------
        If LoadFlag = False Then
            ' The custom name check is skipped while data is loading.
            ChkCustomVal(CMB_CustomList)
        End If
        '---------------------

        ButtonFlash(False)

        Dim CurveFitFormObj As New CurveFit_Form
        CurveFitFormObj.ShowJctData(Me, False)
        ' The curve fit window is modal; its result decides whether its data is copied back.
        Dim FitResult As System.Windows.Forms.DialogResult = CurveFitFormObj.ShowDialog(Me)
        Me.BringToFront()
        Select Case FitResult
            Case Windows.Forms.DialogResult.OK

                ' On OK, the fit data is pulled into this form, the loss controls are rearranged,
                ' the curve data is redisplayed and the graph page is shown.
                CurveFitFormObj.XferJctDataFromForm(Me)

                LossControlArrangement(Me, 1)
                DisplaySpecWinCurveData(Me, FormJctObj, 0)

                TAB_Curve.SelectedTab = TAB_Curve_Graph

                DisposeControls(CurveFitFormObj)

            Case Else

                'PIPE - TempRawDataObj
                With TempRawDataObj
                    ' On cancel, the temp raw data object is discarded only when it has index 0
                    ' and no data points.
                    If .TempObjIndex = 0 And .NumDataPoints = 0 Then
                        TempRawDataObj = Nothing
                    End If
                End With

                DisposeControls(CurveFitFormObj)
        End Select

    End Sub
	
    ''' <summary>
    ''' Each change from the normal color to the flash color counts one flash. With NumFlashes 3,
    ''' the button goes on at ticks 1, 3 and 5, and tick 7 stops the timer, about 1.75 s at the 250
    ''' ms interval set in ButtonFlash.
    ''' </summary>
    Private Sub TIM_ButtonFlash_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM_ButtonFlash.Tick

		With BTN_Constants
			' While the button is hidden or disabled, or while loading, ticks do nothing but the
			' timer keeps running.
			If .Visible = True And .Enabled = True And LoadFlag = False Then
				If ButtonFlashCount < ComponentData.GeneralPref.NumFlashes Then
					If .BackColor = System.Drawing.SystemColors.Control Then
						ButtonFlashCount = ButtonFlashCount + 1
                        .BackColor = GlobalDeclarations.FlashColor
					Else
                        .BackColor = System.Drawing.SystemColors.Control
					End If
				Else
					ButtonFlashCount = 0
					TIM_ButtonFlash.Enabled = False
					.BackColor = System.Drawing.SystemColors.Control
				End If
			End If
		End With
	End Sub
    ''' <summary>
    ''' When NumFlashes is 0 it returns at once, so even a False call leaves the timers and color
    ''' untouched. A True call starts each timer only if it is stopped; if that timer is already
    ''' running, the call goes to the Else branch and stops it.
    ''' </summary>
    Private Sub ButtonFlash(ByRef State As Boolean)

        'Flashes the constants button
        '-------------------------------------------------------------------------
        If ComponentData.GeneralPref.NumFlashes = 0 Then Exit Sub

        ButtonFlashCount = 0
        With TIM_ButtonFlash
            If State = True And .Enabled = False Then
                .Interval = 250
                .Enabled = True
            Else
                .Enabled = False
                BTN_Constants.BackColor = System.Drawing.SystemColors.Control
            End If
        End With
        With TIM_ButtonFlash2
            If State = True And .Enabled = False Then
                .Interval = 250
                .Enabled = True
            Else
                .Enabled = False
                BTN_Constants.BackColor = System.Drawing.SystemColors.Control
            End If
        End With
    End Sub
    'Force balance data
    '---------------------------------------------------
    Private Sub EnterForceBalanceDataButtonFlash(ByVal State As Boolean)

        'Flashes the of the force balance data button
        '-------------------------------------------------------------------------
        With TIM_ButtonFlash3_DefineInertiaModel
            ' Same start/stop logic for the force balance button's timer, but without the
            ' NumFlashes check.
            If State = True And .Enabled = False Then
                .Interval = 250
                .Enabled = True
            Else
                .Enabled = False
                BTN_ForceBalanceData.BackColor = System.Drawing.SystemColors.Control
            End If
        End With
    End Sub
    Private Sub BTN_Constants_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Constants.Leave
        ' Leaving the constants button stops its flashing and restores its normal color.
        ButtonFlash(False)
    End Sub
    

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
		
		' Opens the help topic for the check valve specifications window.
		AFTHelp(HelpEnum.Check_Valve_Specifications_Window).OpenHelpFile()
    End Sub
 
End Class
