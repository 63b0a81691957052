' Handles the pump form's four-quadrant model and nearby layout and input behavior.
' SetFourQuadrantModelEnableState decides whether the four-quadrant option may be offered from the
' rated speed, efficiency data and a best-efficiency point computed on a temporary single-config
' pump. It then resizes the model frames through SetFourQuadrantModelFrameHeight and
' ArrangePumpModelCheckboxFrames. GetCalculatedEstimatedSpecificSpeed turns the BEP flow and head
' into specific speed in three unit systems. LoadFourQuadDataSetToFormJctObj builds a grid from a
' standard dataset and moves it into FormJctObj and temp4QData, and SetSSOPValueOnTrackbar places
' the operating-point trackbar. The remaining handlers drive popups, grid keyboard and wheel
' navigation, and explanatory messages.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports DevExpress.Utils
Imports DevExpress.Utils.Win
Imports DevExpress.XtraCharts

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

    Private Sub LBL_wInertDisableInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_wInertDisableInfo.Click

        ' Picks the message from the option state. When both Startup and Trip are disabled, the
        ' cause is the positive displacement category or the standard curve. When only Startup is
        ' disabled, the cause is the Pump as Turbine category or a controlled pump.
        Dim ErrString As String

        If OPT_Trans_Startup.Enabled = False And OPT_Trans_Trip.Enabled = False Then
            If OPT_Category_PD.Checked Then
                ErrString = "Trip and Startup transient events are not available with the positive displacement model."
            Else
                ErrString = "Trip and Startup transient events are not available while using the Standard Pump Curve while reverse flow is possible. Please try a Four Quadrant Curve or prevent reverse flow with a Combined Check Valve (Close Velocity >= 0) to enable these events."
            End If
        Else

            If OPT_Category_PAT.Checked Then
                ErrString = "Startup transient event is not available for a Pump as Turbine."
            Else
                ErrString = "Startup transient event is not available for a controlled pump."
            End If
        End If

        ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

    End Sub

    ''' <summary>
    ''' Only shows a notice that the Pump as Turbine model is unavailable, and changes no form
    ''' state.
    ''' </summary>
    Private Sub BTN_Category_PAT_Temp_Click(sender As Object, e As EventArgs) Handles BTN_Category_PAT_Temp.Click
        ShowMessage("The Pump as Turbine model is currently unavailable. This model will be coming soon in a future maintenance release of AFT Impulse.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
    End Sub

    ''' <summary>
    ''' Stacks the option frames vertically by setting each Top to the Bottom of the frame above. A
    ''' centrifugal pump gets impeller ratio, submerged pump and close velocity under the hydraulic
    ''' model frame. Any other category puts the submerged pump frame directly under pump sizing, so
    ''' it must run again after any height change.
    ''' </summary>
    Private Sub ArrangePumpModelCheckboxFrames()

        If OPT_Category_Centrifugal.Checked Then
            FRM_ImpellerRatio.Top = FRM_HydroModel.Bottom
            FRM_SubmergedPump.Top = FRM_ImpellerRatio.Bottom
            FRM_CloseVelocity.Top = FRM_SubmergedPump.Bottom
        Else
            FRM_SubmergedPump.Top = FRM_PumpSizing.Bottom
        End If
    End Sub

    ''' <summary>
    ''' Selected True expands the frames only when the four-quadrant option is checked, and
    ''' otherwise leaves heights as they are. Selected False always collapses them to 22 and 75.
    ''' Both paths restack the frames below, because their positions depend on these heights.
    ''' </summary>
    Private Sub SetFourQuadrantModelFrameHeight(ByVal Selected As Boolean)

        If Selected Then
            'We don't need to set the frame heights if 4Q is not enabled
            If OPT_HydroModel_4Q.Checked Then
                GroupBox1.Height = 111
                FRM_HydroModel.Height = 164
                ArrangePumpModelCheckboxFrames()
            End If
        Else
            GroupBox1.Height = 22
            FRM_HydroModel.Height = 75
            ArrangePumpModelCheckboxFrames()
        End If

    End Sub

    ''' <summary>
    ''' The ElseIf chain stops at the first failed requirement. Each branch leaves IsEnabled False
    ''' except the last, which can still clear it through the BEP test.
    ''' </summary>
    Private Sub SetFourQuadrantModelEnableState()

        Dim IsEnabled As Boolean = True
        Dim DummySingle As Single
        Dim TempRawDataIndex As Integer
        Dim iRawData As Integer
        Dim TempPump As Pump
        Dim TempJct As JunctionCommon
        Dim NewBEP As Single

        'Do not redo enabling just because something was checked in the grid during a transient run
        If EXE_Mode And OPT_Speed_Variable.Checked Then
            IsEnabled = False
            'The enable state will not change until after the EXE run

            'Check if Rated Pump Speed is specified, which is required for 4Q
        ElseIf Not Single.TryParse(TXT_Inert_PumpSpeed.Text, DummySingle) Then
            IsEnabled = False
        ElseIf Not DummySingle > 0 Then
            IsEnabled = False
        ElseIf Not FormJctObj.JPump.CurrentConfig > 0 Then
            IsEnabled = False

            'Check for efficiency data
        ElseIf Not FormJctObj.JPump.EfficiencyDataExists(0) Then
            IsEnabled = False

        Else
            'First make a temporary copy of the current pump junction object because some values will be tweaked
            TempJct = New JunctionCommon
            TempJct.InitializeJctType(JctType.Pump)
            TempJct.JPump.CopyJctTypeFrom(GlobalDeclarations.JctObj(CurrentJctIndex), 0)

            'Find the index in the array of the temp raw data summary structures, if we're working with temp raw data
            TempRawDataIndex = 0
            For iRawData = 1 To NumTempRawData
                If mvarRawDataConfigIndex(iRawData) = FormJctObj.JPump.CurrentConfig Then
                    TempRawDataIndex = iRawData
                    Exit For
                End If
            Next

            'If the currently selected config is not 'Affinity Laws Model', then run the BEP check
            If FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).CurveFitType <> CurveFittingType.Affinity Or TempRawDataIndex > 0 Then
                'Copy the current junction object into a temp pump so values can be changed without affecting the user's already entered data
                TempPump = GlobalDeclarations.JctObj(CurrentJctIndex).JPump
                ' Reduces the pump to one standard config carrying the form's curve constants,
                ' units, raw data reference and user BEP, so GetBEP evaluates only what the form
                ' currently shows.
                TempPump.PumpType = Pump.PumpTypeStd
                TempPump.ClearConfigs()
                TempPump.AddPumpConfig()
                TempPump.CurrentConfig = 1
                TempPump.PumpConfig(TempPump.CurrentConfig).CopyCurveConstantsFrom(FormJctObj, FormJctObj.JPump.CurrentConfig)
                TempPump.FlowType = FormJctObj.JPump.FlowType
                TempPump.FlowUnits = FormJctObj.JPump.FlowUnits
                TempPump.PressureType = FormJctObj.JPump.PressureType
                TempPump.PressureUnits = FormJctObj.JPump.PressureUnits
                TempPump.PowerType = FormJctObj.JPump.PowerType
                TempPump.PowerUnits = FormJctObj.JPump.PowerUnits
                If TempRawDataIndex > 0 Then
                    TempPump.PumpConfig(TempPump.CurrentConfig).RawDataFileName = mvarTempRawDataObj(TempRawDataIndex).RefKey
                End If
                TempPump.PumpConfig(TempPump.CurrentConfig).BEPUser = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).BEPUser
                TempPump.PumpConfig(TempPump.CurrentConfig).BEPUserUnits = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).BEPUserUnits
                'Set up the VEC numbers to be read from the respective pump curve
                TempPump.SetupPumpCurveData()
                'Update the BEP so we can ensure it is supported for Four Quadrant
                TempPump.UpdateBEP(TempPump.CurrentConfig, 0, -1, 0)
                ' Both speeds are set to 1 so that GetBEP at FullSpeed refers to normalized full
                ' speed.
                TempPump.Speed = 1 'Assign the pump speed to normalized speed
                TempPump.SpeedSolver = 1 'Assign the pump speed to normalized speed
                TempPump.RatedPumpSpeedRPM = CSingle(TXT_RatedPumpSpeedRPM.Text, False, False)
                NewBEP = TempPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed)
                ' The BEP must be a finite positive number. For example, NaN, infinity, 0 or a
                ' negative flow each disable the four-quadrant option.
                If Single.IsInfinity(NewBEP) Or Single.IsNaN(NewBEP) = True Or NewBEP <= 0 Then
                    IsEnabled = False
                End If

                TempPump = Nothing
            Else
                IsEnabled = False
            End If

            'Set everything back how it was
            GlobalDeclarations.JctObj(CurrentJctIndex).JPump.CopyJctTypeFrom(TempJct, 0)
        End If

        OPT_HydroModel_4Q.Enabled = IsEnabled

        'Don't allow 4Q to be selected if it has become disabled
        If IsEnabled = False Then
            If OPT_HydroModel_4Q.Checked Then
                OPT_HydroModel_MC.Checked = True
            End If
        End If

        SetFourQuadrantModelFrameHeight(IsEnabled)
        LBL_4QDisableInfo.Visible = Not IsEnabled

    End Sub

    ''' <summary>
    ''' Returns {US customary, BEM, SI} in that order. A non-positive stage count or trim ratio
    ''' returns {0, 0, 0}. A mass-flow pump with no fluid density units, or an exception during the
    ''' calculation, shows a message and returns Nothing.
    ''' </summary>
    Private Function GetCalculatedEstimatedSpecificSpeed(ByVal NumberOfStages As Integer, Optional ByVal DiameterTrimRatio As Single = 1) As List(Of Single)

        Dim BEPFlow As Single
        Dim BEPPressure As Single
        Dim Density As Single
        Dim BEPEfficiency As Single
        Dim PumpSpecificSpeed_SI As Single
        Dim PumpSpecificSpeed_USCustomary As Single
        Dim PumpSpecificSpeed_BEM As Single
        Dim PumpSpeed As Single
        Dim Grav As Single
        Dim Dhead As Single
        Dim Dflow As Single
        Dim FlowUnits As String
        Dim PressureUnits As String
        Dim EnterFourQCheck As New FourQuadEntryInfo

        'Check that our inputs are valid
        If DiameterTrimRatio <= 0 Or NumberOfStages <= 0 Then
            Return New List(Of Single) From {0, 0, 0}
        End If

        'First get the variables we need to run the specific speed calculation
        With FormJctObj.JPump
            ' All BEP values are normalized to gal/min and feet before the calculation. Without
            ' efficiency data they are set to -1.
            If .EfficiencyDataExists(0) Then
                'Flow Rate
                Select Case .FlowType
                    Case FlowRateType.Normal 'Volume flow rate
                        BEPFlow = .BEP_Flow * GetConversionFactor(UnitsControl.FlowRate, FormJctObj.JPump.FlowUnits, "gal/min")
                    Case FlowRateType.Mass 'Mass flow rate
                        'If using mass flow rate, first get density and convert flow to volume
                        With ComponentData.SystemData
                            If ComponentData.SystemData.VariableProperties = VariablePropertiesEnum.Variable Then
                                With GlobalDeclarations.PipeObj(FormJctObj.GetUpstreamPipeIndex(False))
                                    Density = .FluidDensity * GetConversionFactor(UnitsControl.Density, .FluidDensityUnits, "lbm/ft3")
                                End With
                            Else
                                If Not UnitsExist(.DensityUnits) Then
                                    ShowMessage("A fluid must be defined in order to select a four quadrant model with performance curves using mass flow rate.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                    Exit Function
                                Else
                                    Density = .Density * GetConversionFactor(UnitsControl.Density, .DensityUnits, "lbm/ft3")
                                End If
                            End If
                        End With

                        ' Mass flow is turned into volume flow as lbm/sec divided by lbm/ft3,
                        ' which gives ft3/sec, then converted to gal/min.
                        Dim BEPMassFlow As Single = .BEP_Flow * GetConversionFactor(UnitsControl.MassFlowRate, .FlowUnits, "lbm/sec")
                        BEPFlow = (BEPMassFlow / Density) * GetConversionFactor(UnitsControl.FlowRate, "ft3/sec", "gal/min")
                End Select

                'Pressure
                Select Case .PressureType
                    Case PressureOrHeadType.Head 'Head/Differential Head
                        BEPPressure = .BEP_DH
                    Case PressureOrHeadType.Pressure 'Pressure
                        BEPPressure = .BEP_DH * GetConversionFactor(UnitsControl.Pressure, .PressureUnits, "feet")
                End Select

                'Efficiency
                BEPEfficiency = .MaxEfficiency
            Else
                'In the case where the flow rate and pressure are not set, then assign them to fail the tests
                BEPFlow = -1
                BEPPressure = -1
                BEPEfficiency = -1
            End If
        End With

        ' Passes the inertia pump speed, or -1 when its text box is empty, along with the
        ' FourQuadSSOPOnEntry flag.
        EnterFourQCheck.LoadInfoInto4QInfoObj(FormJctObj, If(Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text), CSingle(TXT_Inert_PumpSpeed.Text), -1), FourQuadSSOPOnEntry)

        'Store the information in temporary local variables to use with the specific speed calculation
        Try
            Dim DiameterRatio As Single

            'Gather the variables to use the calculation
            PumpSpeed = CSingle(TXT_Inert_PumpSpeed.Text, False, False)
            Grav = Density
            DiameterRatio = DiameterTrimRatio
            Dflow = BEPFlow
            ' Head is taken per stage first, then flow is scaled by the trim ratio and head by its
            ' square. For example, 200 ft over 2 stages with ratio 0.9 gives 100 × 0.81 = 81 ft.
            Dhead = BEPPressure / NumberOfStages
            Dflow = Dflow * DiameterRatio
            Dhead = Dhead * DiameterRatio ^ 2
            FlowUnits = "gal/min"
            PressureUnits = "feet"

            ' Both values are converted to m3/sec and meters so the formula below yields the SI
            ' value.
            Dflow = Dflow * Convert_To_CFS(FlowUnits) * Convert_From_CFS("m3/sec")
            Dhead = Dhead * Convert_To_Feet(PressureUnits) * Convert_From_Feet("meters")

            'Calculate the specific speed with the values derived from the BEP questions
            PumpSpecificSpeed_SI = PumpSpeed * (Dflow ^ 0.5) / (Dhead ^ 0.75)

            'Convert to US Customary
            PumpSpecificSpeed_USCustomary = PumpSpecificSpeed_SI / 52.919

            'Convert to BEM
            PumpSpecificSpeed_BEM = PumpSpecificSpeed_USCustomary * 2733.016

            Return New List(Of Single) From {PumpSpecificSpeed_USCustomary, PumpSpecificSpeed_BEM, PumpSpecificSpeed_SI}

        Catch ex As Exception
            ShowMessage(ex, Me, "An error was encountered while calculating specific speed. Cannot automatically select a Four Quadrant dataset." & vbNewLine & "Please select 'User Specified' and click 'Specify Model...' to see the available Four Quadrant datasets.")
        End Try
    End Function

    ''' <summary>
    ''' iFourQuadData indexes FourQuadDataStd. The grid is filled first, then transferred, so
    ''' FourQuadData and temp4QData both end up holding the same standard dataset.
    ''' </summary>
    Private Sub LoadFourQuadDataSetToFormJctObj(ByVal iFourQuadData As Object)

        Dim TempGrid As New AFTGrid
        With FormJctObj.JPump
            '*************************
            'Set up the Temp Grid
            '*************************
            TempGrid.Cols = 3
            ' Rows 1 through NumAngleIncr + 1 hold data, so both the 0° and 360° endpoints are
            ' included.
            TempGrid.Rows = FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr + 2
            TXT_NumAngleIncr.Text = ToSTR(FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr)

            'Hide the narrowing/widening checkbox if it is not applicable to standard data
            Select Case FourQuadDataStd(CInt(iFourQuadData)).AngleType
                ' The dataset's angle type enables and checks only its own option and disables the
                ' other. Any other value leaves both options unchanged.
                Case 0
                    OPT_AngleType_A.Enabled = True
                    OPT_AngleType_A.Checked = True
                    OPT_AngleType_B.Enabled = False
                Case 1
                    OPT_AngleType_B.Enabled = True
                    OPT_AngleType_B.Checked = True
                    OPT_AngleType_A.Enabled = False
            End Select

            'First populate the grid with the appropriate quadrant and values
            For CurRow1 As Integer = 1 To FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr + 1
                ' Angles are evenly spaced over 360°. For example, NumAngleIncr = 72 gives 5°
                ' steps, with row 1 at 0° and row 73 at 360°.
                TempGrid.TextMatrix(CurRow1, 0) = (CurRow1 - 1) * 360 / FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr
            Next

            For CurRow1 As Integer = 1 To FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr + 1
                ' Column 1 takes the FH values and column 2 the FB values, each formatted to three
                ' decimals.
                TempGrid.TextMatrix(CurRow1, 1) = Format(FourQuadDataStd(CInt(iFourQuadData)).FH(CurRow1), "###0.000")
            Next

            For CurRow1 As Integer = 1 To FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr + 1
                TempGrid.TextMatrix(CurRow1, 2) = Format(FourQuadDataStd(CInt(iFourQuadData)).FB(CurRow1), "###0.000")
            Next

            'Set the angle type
            If OPT_AngleType_A.Checked Then
                FormJctObj.JPump.FourQuadDataAngleType = 0
            ElseIf OPT_AngleType_B.Checked Then
                FormJctObj.JPump.FourQuadDataAngleType = 1
            End If

            .FourQuadSource = CInt(iFourQuadData)
            .NumAngleIncr = FourQuadDataStd(CInt(iFourQuadData)).NumAngleIncr

            ' The old data is cleared and two Y groups are reserved to match the FH and FB columns
            ' before the transfer.
            .FourQuadData.ClearAllXYData()
            .FourQuadData.ResetNumYGroups(2)

            .FourQuadData.TransferDataFromGrid(TempGrid, 0, 2, 1, 0)

            temp4QData.CopyMeFrom(FormJctObj.JPump.FourQuadData)
        End With

    End Sub

    ''' <summary>
    ''' Attaches the shared popup to the given control with a fixed 265 by 34 size, so each call
    ''' replaces the previous text and owner.
    ''' </summary>
    Private Sub ShowPopupMessage(Message As String, Control As Control, AnchorType As PopupToolWindowAnchor)

        'Update the message and show it (Shows an empty popup if the message is empty)
        FLY_InfoPopup.OwnerControl = Control
        FLY_InfoPopup.Options.AnchorType = AnchorType
        LBL_InfoPopup.Text = Message
        FLY_InfoPopup.Width = 265
        FLY_InfoPopup.Height = 34
        FLY_InfoPopup.ShowBeakForm()

    End Sub

    ''' <summary>
    ''' When MaxX is 0, it falls back to the current config's MaxGraphX if that is above 1. The
    ''' trackbar maximum becomes CInt(MaxX), or 100 when MaxX is 1 or less.
    ''' </summary>
    Private Sub SetSSOPValueOnTrackbar(Optional ByVal MaxX As Double = 0)

        If MaxX = 0 Then
            If FormJctObj.JPump.CurrentConfig > 0 Then
                If FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).MaxGraphX > 1 Then
                    MaxX = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).MaxGraphX
                End If
            End If
        End If

        Dim TrackBarMidPoint As Double
        With FormJctObj.JPump

            If FormJctObj.JPump.CurrentConfig > 0 Then
                If MaxX > 1 Then
                    TRK_4QOP.Maximum = CInt(MaxX)
                Else
                    TRK_4QOP.Maximum = 100
                End If

                ' For example, MaxX = 250.7 gives a maximum of 251 and a midpoint of Floor(125.35)
                ' = 125.
                TrackBarMidPoint = Math.Floor(MaxX / 2)
            Else
                TrackBarMidPoint = 1
                TRK_4QOP.Value = 1
            End If

            ' A previously tested operating point overrides the midpoint when it fits within the
            ' trackbar maximum. A value of -1 means no point was tested.
            If .FourQuadEntry_TransformTestedOP <> -1 Then
                If TRK_4QOP.Maximum >= .FourQuadEntry_TransformTestedOP Then
                    TrackBarMidPoint = .FourQuadEntry_TransformTestedOP
                    TRK_4QOP.Value = CInt(.FourQuadEntry_TransformTestedOP)
                End If
            End If
        End With

        If FourQuadSSOPOnEntry Then
            ' Runs only once, because SetTrackbarToSSOP is cleared afterward. It requires solver
            ' output and reads the pump summary flow in the pump's own flow units, using index 1
            ' of both arrays.
            If ComponentData.OutputData.IsThereOutput And SetTrackbarToSSOP Then

                'Get SSOP
                Dim OpCodes(1) As Integer
                Dim Var(1) As Double

                OpCodes(1) = FormJctObj.JctIndex
                SolveMod.GetPumpSumOutputVars(1, OpCodes, Var, If(FormJctObj.JPump.FlowType = FlowRateType.Normal, GlobalDeclarations.pumpsumOutputEnum.FlowRate, GlobalDeclarations.pumpsumOutputEnum.MassFlowRate), FormJctObj.JPump.FlowUnits, 0, False, True, -1, False)

                ' A flow below 1 falls back to the middle of the trackbar. Otherwise the flow is
                ' rounded to two decimals and then converted to an integer.
                If Var(1) < 1 Then
                    TRK_4QOP.Value = CInt(Math.Floor(TRK_4QOP.Maximum / 2))
                Else
                    TRK_4QOP.Value = CInt(FormatNumber(Var(1), 2))
                End If
                SetTrackbarToSSOP = False
            End If
        Else
            ' Keeps the value inside the trackbar range by falling back to half the maximum.
            If TrackBarMidPoint > TRK_4QOP.Maximum Then
                TRK_4QOP.Value = CInt(Math.Floor(TRK_4QOP.Maximum / 2))
            Else
                TRK_4QOP.Value = CInt(TrackBarMidPoint)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The popup opens only while the automatic four-quadrant option is checked and is not already
    ''' open. MouseLeave hides it unconditionally.
    ''' </summary>
    Private Sub OPT_HydroModel_4Q_Automatic_MouseHover(sender As Object, e As EventArgs) Handles OPT_HydroModel_4Q_Automatic.MouseHover

        If OPT_HydroModel_4Q_Automatic.Checked Then
            If Not FLY_InfoPopup.IsPopupOpen Then
                FLY_InfoPopup.ShowBeakForm()
            End If
        End If

    End Sub

    Private Sub OPT_HydroModel_4Q_Automatic_MouseLeave(sender As Object, e As EventArgs) Handles OPT_HydroModel_4Q_Automatic.MouseLeave

        FLY_InfoPopup.HideBeakForm()

    End Sub

    ''' <summary>
    ''' On Ctrl+V, focus moves from the grid to the edit button before the shared paste routine runs
    ''' on the efficiency grid.
    ''' </summary>
    Private Sub GRD_EfficiencyData_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs)

        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditLossGrid.Focus()
            SpecWindowPasteMultipliers(GRD_EfficiencyData, False)
        End If

    End Sub

    ''' <summary>
    ''' Arrow and Enter keys move between cells while editing. Right stops at the last column, Left
    ''' stops at column 1 and Enter stops at the last row, and each stop ends the edit instead of
    ''' moving.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_KeyDownEdit(sender As Object, e As KeyEditEventArgs)

        'If pasting occurs, need to ensure that the datamode, discharge column and Grids updated
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_FirstTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_FirstTransient, False)
        End If

        With GRD_TransientData_FirstTransient
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Return Then
                If e.Row < .Rows - 1 Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same paste and navigation behavior as the first transient grid, applied to the second
    ''' transient grid and its edit button.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_KeyDownEdit(sender As Object, e As KeyEditEventArgs)

        'If pasting occurs, need to ensure that the datamode, discharge column and Grids updated
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_SecondTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_SecondTransient, False)
        End If

        With GRD_TransientData_SecondTransient
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Return Then
                If e.Row < .Rows - 1 Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Each wheel notch scrolls five rows, upward only while TopRow is at least 1 and downward only
    ''' while the last row is not yet visible.
    ''' </summary>
    Private Sub GRD_Constants_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_Constants
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the constants grid, but scrolls two rows per notch.
    ''' </summary>
    Private Sub GRD_EfficiencyData_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_EfficiencyData
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 2
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 2
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_FirstTransient_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_TransientData_FirstTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_SecondTransient_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_TransientData_SecondTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only shows why the controlled pump option is unavailable with a four-quadrant curve.
    ''' </summary>
    Private Sub LBL_FixedSpeedDisableInfo_Click(sender As Object, e As EventArgs) Handles LBL_FixedSpeedDisableInfo.Click
        ShowMessage("Controlled Pump cannot be used when Four Quadrant Curve is selected.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Forwards the periodic chart's axis change to the shared quick-graph handler.
    ''' </summary>
    Private Sub QG_AxisScaleChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraCharts.AxisScaleChangedEventArgs) Handles GRA_Periodic.AxisScaleChanged
        QuickGraphAxisChangedEvent(sender, e)
    End Sub

    ''' <summary>
    ''' In EXE mode, errors in this handler are ignored. CheckedChanged also fires on uncheck, and
    ''' that case exits early, so the units, label, depth inputs and layout change only when surface
    ''' pressure becomes selected.
    ''' </summary>
    Private Sub OPT_SubmergedPressureType_Surface_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SubmergedPressureType_Surface.CheckedChanged
        If EXE_Mode Then
            On Error Resume Next
        End If

        If Not OPT_SubmergedPressureType_Surface.Checked Then
            Exit Sub
        End If

        Load_Pressure_Units(CMB_SubmergedPressureUnits)
        LBL_SubmergedPressure.Text = "&Surface Pressure:"
        LBL_SubmergedDepth.Enabled = True
        TXT_SubmergedDepth.Enabled = True
        CMB_SubmergedDepthUnits.Enabled = True
        ResizeAndLayoutPumpModelFrames_Fathom()
        ToggleHighlightTwice()
    End Sub

End Class
