' Adjusts the pump form's layout when one of the two periodic fixed-condition options is chosen,
' and opens the four-quadrant data entry dialog from the hydraulic model tab. Both option handlers
' resize and reposition the same group of frames and show the periodic graph. They then reset the
' transient grid headers and redraw the periodic flow graph. The four-quadrant handler checks the
' current pump configuration's curve data and rated speed, converts the best efficiency point to
' gal/min and feet, and hands these to a modal FourQuadDataEntry_Form. After the dialog closes, it
' reads FormJctObj.JPump.FourQuadData back into temp4QData to refresh the labels, the graph tab
' and the 4Q curves. Option Compare Text makes the = string tests here case-insensitive, while
' String.Contains stays ordinal.
Option Compare Text
Imports CodeBase.Junction_Mod
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraCharts
Imports DevExpress.Data.PivotGrid
Imports NationalInstruments.Analysis.Conversion
Imports System.Math
Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form

#Region "Designer"

#Region "Graph"


#End Region

#End Region


#Region "Control Events"

    ''' <summary>
    ''' Only acts when the simple periodic option becomes checked, so unchecking it changes nothing;
    ''' the detailed handler instead hides its bore, stroke and rod length rows when it is
    ''' unchecked.
    ''' </summary>
    Private Sub OPT_FixedCond_Periodic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_FixedCond_Periodic_Simple.CheckedChanged
        If OPT_FixedCond_Periodic_Simple.Checked = False Then
            Exit Sub
        End If

        CommonControls.EnableTextBox(TXT_AssignedFlowPressure, True, False, False)
        TXT_AssignedFlowPressure.ReadOnly = False

        ToggleHighlightTwice()

        LBL_AssignedFlowPressure.Text = "Average Flow Rate:"

        TXT_AssignedFlowPressure.ReadOnly = False

        ' Under Option Compare Text this comparison ignores case, so "-NO FLUID-" is also cleared,
        ' leaving an empty editable box.
        If TXT_AssignedFlowPressure.Text = "-No Fluid-" Then
            TXT_AssignedFlowPressure.Text = ""
        End If

        LBL_trans_vTime.Text = "Speed vs. Time"

        LBL_trans_vTime.Left = 97

        OPT_Trans_vTime.Image = My.Resources.pmpfrm_transTime

        FRM_PeriodicGraph.Visible = True
        PNL_FixedCond_PeriodicControls.Visible = True

        PNL_FixedCond_PeriodicControls.BringToFront()

        FRM_PumpSizing.Height = 215
        FRM_AssignedFlowPressure.Height = 115

        ' Slurry mode shows the extra nominal flow combo, so the panel and both enclosing frames
        ' get 120 pixels more width (385/400/420 against 265/280/300).
        CMB_FixedCond_NomFlowSlurry.Visible = SlurryMode()
        If SlurryMode() Then
            PNL_FixedCond_PeriodicControls.Width = 385
            FRM_AssignedFlowPressure.Width = 400
            FRM_PumpSizing.Width = 420
        Else
            PNL_FixedCond_PeriodicControls.Width = 265
            FRM_AssignedFlowPressure.Width = 280
            FRM_PumpSizing.Width = 300
        End If
        PNL_FixedCond_PeriodicControls.Height = 47
        FRM_AssignedFlowPressure.Height = 118
        FRM_PumpSizing.Height = 218
        ' The graph frame is placed after the widths are set, so Right already reflects the new
        ' sizing width; with the non-slurry width of 300, the graph starts 310 pixels right of the
        ' sizing frame's Left.
        FRM_PeriodicGraph.Top = FRM_PumpSizing.Top
        FRM_PeriodicGraph.Left = FRM_PumpSizing.Right + 10
        If IsSettlingSlurryMode() Then
            FRM_PeriodicGraph.Width = 375
            GRA_Periodic.Width = 355
        Else
            FRM_PeriodicGraph.Width = 445
            GRA_Periodic.Width = 425
        End If
        ' Set after the final height of 218, so the submerged pump frame sits directly under the
        ' resized sizing frame.
        FRM_SubmergedPump.Top = FRM_PumpSizing.Bottom

        ' Existing transient rows are cleared unless the form is loading or the row 0, column 2
        ' header already contains "Pump Speed" (for example "Pump Speed (rpm)"). And does not
        ' short-circuit, so the header is read even while loading.
        If Not (LoadFlag) And Not GRD_TransientData_FirstTransient.TextMatrix(0, 2).Contains("Pump Speed") Then
            GRD_TransientData_FirstTransient.Clear()
        End If
        ' Headers are reloaded on every call, after any clear, and the periodic graph is then
        ' redrawn for the new mode.
        LoadTransientGridHeaders()
        UpdatePeriodicFlowGraph()


    End Sub

    Private Sub OPT_FixedCond_Periodic_Detailed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_FixedCond_Periodic_Detailed.CheckedChanged
        ' When the detailed option is cleared, only the bore, stroke and rod length rows are
        ' hidden; the rest of the layout is left to whichever option became checked.
        If OPT_FixedCond_Periodic_Detailed.Checked = False Then

            LBL_Bore.Visible = False
            TXT_Bore.Visible = False
            CMB_BoreUnits.Visible = False

            LBL_Stroke.Visible = False
            TXT_Stroke.Visible = False
            CMB_StrokeUnits.Visible = False

            LBL_RodLength.Visible = False
            TXT_RodLength.Visible = False
            CMB_RodLengthUnits.Visible = False

            Exit Sub
        End If

        ' In detailed mode the average flow box is disabled and read-only, whereas the simple mode
        ' leaves it editable.
        CommonControls.EnableTextBox(TXT_AssignedFlowPressure, False, False, False)
        TXT_AssignedFlowPressure.ReadOnly = True

        LBL_AssignedFlowPressure.Text = "Average Flow Rate:"

        LBL_trans_vTime.Text = "Speed vs. Time"

        LBL_trans_vTime.Left = 97

        OPT_Trans_vTime.Image = My.Resources.pmpfrm_transTime

        FRM_PeriodicGraph.Visible = True
        PNL_FixedCond_PeriodicControls.Visible = True

        PNL_FixedCond_PeriodicControls.BringToFront()

        FRM_PumpSizing.Height = 215
        FRM_AssignedFlowPressure.Height = 115

        CMB_FixedCond_NomFlowSlurry.Visible = SlurryMode()
        If SlurryMode() Then
            PNL_FixedCond_PeriodicControls.Width = 385
            FRM_AssignedFlowPressure.Width = 400
            FRM_PumpSizing.Width = 420
        Else
            PNL_FixedCond_PeriodicControls.Width = 270
            FRM_AssignedFlowPressure.Width = 280
            FRM_PumpSizing.Width = 300
        End If

        ' The taller panel (120) and frame (191) make room for the bore, stroke and rod length
        ' rows shown below.
        PNL_FixedCond_PeriodicControls.Height = 120
        FRM_AssignedFlowPressure.Height = 191

        ' The sizing frame copies the graph frame's height, so once the graph is moved to the same
        ' Top the two frames line up top and bottom.
        FRM_PumpSizing.Height = FRM_PeriodicGraph.Height

        LBL_Bore.Visible = True
        TXT_Bore.Visible = True
        CMB_BoreUnits.Visible = True

        LBL_Stroke.Visible = True
        TXT_Stroke.Visible = True
        CMB_StrokeUnits.Visible = True

        LBL_RodLength.Visible = True
        TXT_RodLength.Visible = True
        CMB_RodLengthUnits.Visible = True

        LBL_Stroke.Visible = True
        TXT_Stroke.Visible = True
        CMB_StrokeUnits.Visible = True

        LBL_RodLength.Visible = True
        TXT_RodLength.Visible = True
        CMB_RodLengthUnits.Visible = True
        FRM_PeriodicGraph.Top = FRM_PumpSizing.Top
        FRM_PeriodicGraph.Left = FRM_PumpSizing.Right + 10
        If IsSettlingSlurryMode() Then
            FRM_PeriodicGraph.Width = 375
            GRA_Periodic.Width = 355
        Else
            FRM_PeriodicGraph.Width = 445
            GRA_Periodic.Width = 425
        End If

        FRM_SubmergedPump.Top = FRM_PumpSizing.Bottom

        ' Same grid rule as the simple option: rows survive only while loading or when the speed
        ' header is already present.
        If Not (LoadFlag) And Not GRD_TransientData_FirstTransient.TextMatrix(0, 2).Contains("Pump Speed") Then
            GRD_TransientData_FirstTransient.Clear()
        End If
        LoadTransientGridHeaders()
        UpdatePeriodicFlowGraph()

    End Sub
#End Region

#Region "Four Quad"
    ''' <summary>
    ''' Every failed check below shows a message and returns before the dialog opens, leaving the
    ''' pump's four-quadrant data untouched.
    ''' </summary>
    Private Sub BTN_HydroModel_4Q_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_HydroModel_4Q.Click
        Dim PipeIndex As Integer = FormJctObj.PipeIndex(1)
        Dim PCfg As PumpConfig
        Dim p As FourQuadDataEntry_Form
        Dim CoefArraySize As Integer
        Dim i As Integer
        Dim PumpCoefArray(5) As Single
        Dim EffPumpCoefArray(5) As Single
        Dim mvarRawDataConfigIndex As Integer
        Dim New4QData As RawDataSet

        ' A CurrentConfig of zero or less, or an empty configuration slot, is treated as no pump
        ' curve.
        If (FormJctObj.JPump.CurrentConfig <= 0) OrElse FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig) Is Nothing Then
            ShowMessage("There is no Pump Curve defined. Please enter a Pump Curve on the Pump Model tab.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        PCfg = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig)

        New4QData = New RawDataSet
        With New4QData
            .ResetNumYGroups(2)
        End With
        ' The temporary raw data slots are built on first use so the search below has entries to
        ' scan.
        If NumTempRawData = 0 Then
            SetupConfigRawData()
        End If
        ' read 4quad data from ... pump.config history of 4quad data set ( current 4quad data set may have unsaved changes...)
        mvarRawDataConfigIndex = 0 ' dont carry over last config out of 4quad data
        ' The local index shadows the member array of the same name and takes the first slot whose
        ' stored config number equals the current config. If none matches it stays 0, and slot 0
        ' is what the next check tests.
        For i = 1 To NumTempRawData
            If Me.mvarRawDataConfigIndex(i) = FormJctObj.JPump.CurrentConfig Then
                mvarRawDataConfigIndex = i
                Exit For
            End If
        Next
        If (i = 0) OrElse Me.mvarTempRawDataObj(mvarRawDataConfigIndex) Is Nothing Then
            ShowMessage("There is no Pump Curve defined. Please enter a Pump Curve.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        ElseIf PCfg.CurveFitType = CurveType2.TabularLook_Up Then
            ' A tabular lookup needs at least two valid points in Y group 1, reported as the pump
            ' curve, and in Y group 3, reported as efficiency/power.
            If Me.mvarTempRawDataObj(mvarRawDataConfigIndex).NumValidYDataPoints(1) <= 1 Then
                ShowMessage("There is no Pump Curve defined. Please enter a Pump Curve.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub

            End If
            If Me.mvarTempRawDataObj(mvarRawDataConfigIndex).NumValidYDataPoints(3) <= 1 Then
                ShowMessage("There is no Efficiency/Power data defined. Please enter Efficiency data.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If
        Else
            ' Fitted curves are checked through their constants instead: the head constants, then
            ' the efficiency constants, are copied into the six-element arrays and tested with
            ' PolyDataExists.
            CoefArraySize = PCfg.NumCurveFitConsts
            For i = 0 To CoefArraySize - 1
                PumpCoefArray(i) = PCfg.CurveFitConstant(i)
            Next i
            If PolyDataExists(CoefArraySize, PumpCoefArray) = False Then
                ShowMessage("There is no Pump Curve defined. Please enter a Pump Curve.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If
            CoefArraySize = PCfg.NumEffCurveFitConsts
            For i = 0 To CoefArraySize - 1
                EffPumpCoefArray(i) = PCfg.EffCurveFitConstant(i)
            Next i
            If PolyDataExists(CoefArraySize, EffPumpCoefArray) = False Then
                ShowMessage("There is no Efficiency/Power Curve defined. Please enter a Efficiency data.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If
        End If
        '-------------------------------------------------
        If Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text) Then
            ' TryParse serves only as a numeric test; the parsed value is discarded, and the text
            ' is converted again when the dialog parameters are loaded.
            If Not Double.TryParse(TXT_Inert_PumpSpeed.Text, 0.0) Then
                ShowMessage("Rated Pump Speed must be a number.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If
        Else
            ShowMessage("There is no Rated Pump Speed defined. Please enter Rated Pump Speed data near the 'Enter Curve Data...' button.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        ' The starting density comes from GetSpecialOutputFlags and is overwritten only for a mass
        ' flow curve; either way it is passed to SetBEPs.
        Dim densityAtEntry As Single = GetSpecialOutputFlags(0, False)

        Dim bepFlowInGPM As Single
        Dim bepFlowInPmpUnits As Single
        Dim bepDH As Single
        Dim BEPEffInPercent As Single
        With FormJctObj.JPump
            If .EfficiencyDataExists(0) Then
                Select Case .FlowType
                    Case 0
                        ' Volumetric curves convert BEP flow straight to gal/min; flow types other
                        ' than 0 and 1 leave it at 0.
                        bepFlowInGPM = .BEP_Flow * GetConversionFactor(4, .FlowUnits, "gal/min")
                    Case 1
                        ' bep flow in mass flow rate..must get density before continuing....
                        If SystemData.VariableProperties = 1 Then
                            ' With variable fluid properties the density is taken from the first
                            ' connecting pipe, so a pump with no pipe cannot convert a mass BEP
                            ' flow.
                            If PipeIndex > 0 Then
                                With PipeObj(PipeIndex)
                                    densityAtEntry = .FluidDensity * Units_Mod.GetConversionFactor(8, .FluidDensityUnits, "lbm/ft3")
                                End With
                            Else
                                ShowMessage("At least one connecting pipe is required to enter 4Q data with variable fluid properties.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Exit Sub
                            End If
                        Else
                            With SystemData
                                If Not UnitsExist(.DensityUnits) Then
                                    ShowMessage("A fluid must be defined in order to select a four quadrant model with performance curves using mass flow rate.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                    Exit Sub
                                End If
                                densityAtEntry = .Density * Units_Mod.GetConversionFactor(8, .DensityUnits, "lbm/ft3")
                            End With
                        End If

                        bepFlowInPmpUnits = .BEP_Flow * GetConversionFactor(5, .FlowUnits, "lbm/sec")
                        ' Dividing lbm/sec by lbm/ft3 gives ft3/sec for the gal/min conversion,
                        ' e.g. 62.4 lbm/sec at 62.4 lbm/ft3 is 1 ft3/sec, about 448.8 gal/min.
                        bepFlowInGPM = bepFlowInPmpUnits / densityAtEntry * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min")
                End Select

                ' PressureType 1 keeps BEP_DH as stored, type 0 is converted from the pump's
                ' pressure units to feet, and any other type leaves it at 0.
                Select Case .PressureType
                    Case 1
                        bepDH = .BEP_DH
                    Case 0
                        bepDH = .BEP_DH * GetConversionFactor(0, .PressureUnits, "feet")
                End Select
                BEPEffInPercent = .MaxEfficiency
            Else
                ' Without efficiency data, all three BEP values reach SetBEPs as -1.
                bepFlowInGPM = -1
                bepDH = -1
                BEPEffInPercent = -1
            End If
        End With ' FormJctObj.JPump

        ' The speed text is already known to be non-empty here, so the parsed speed rather than -1
        ' is passed; IIf evaluates both branches regardless.
        fourQuadEntryParams.LoadInfoInto4QInfoObj(FormJctObj, IIf(Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text), CommonNumbers.CSingle(TXT_Inert_PumpSpeed.Text, False, False), -1), FourQuadSSOPOnEntry)

        ' The dialog receives the shared parameter object and the junction object itself; its
        ' results are read back from FormJctObj.JPump after it closes.
        p = New FourQuadDataEntry_Form(fourQuadEntryParams, FormJctObj)
        p.SetBEPs(bepFlowInGPM, bepDH, BEPEffInPercent, densityAtEntry, PipeIndex, CurrentJctIndex)
        p.currentJctIndex = CurrentJctIndex
        p.optionalViscCorrectRatedRPM = CommonNumbers.CSingle(TXT_RatedPumpSpeedRPM.Text, False, False)


        p.StartPosition = FormStartPosition.Manual
        ' Centres the dialog over this form by adding half the difference of the two widths and
        ' heights to this form's Left and Top.
        p.Location = New Point(Me.Left + (Me.Width / 2 - p.Width / 2), Me.Top + (Me.Height / 2 - p.Height / 2))

        ' Modal, so everything below runs only after the dialog is closed.
        p.ShowDialog(Me)


        '---------------------------------------
        ' set UI based on flags obtained
        temp4QData.CopyMeFrom(FormJctObj.JPump.FourQuadData)
        ' The label shows the selected source name when data exists, "Ns = User Specified" for
        ' source 0, or None when the copied set is empty.
        If temp4QData.NumDataPoints > 0 Then
            CMB_FourQuadDataSource.SelectedIndex = CMB_FourQuadDataSource.AFTListGetIndex(FormJctObj.JPump.FourQuadSource)
            LBL_4QDataSet.Visible = True
            If FormJctObj.JPump.FourQuadSource = 0 Then
                LBL_4QDataSet.Text = "Ns = User Specified"
            Else
                LBL_4QDataSet.Text = CMB_FourQuadDataSource.AFTListSelectedNameText
            End If

        Else
            LBL_4QDataSet.Visible = True
            LBL_4QDataSet.Text = "Selected Data Set: None"
        End If ' temp4QdataSet.NumDataPoints > 0
        ' must tickle the graph tab
        GRA_Curve_SelectedTabChanged(Me, New EventArgs)
        ' Transform type 1 reveals the operating point trackbar and raises SetTrackbarToSSOP
        ' before each of the two curve draws. Other types draw both curves without the flag and
        ' hide the trackbar and its panel.
        If FormJctObj.JPump.FourQuadEntry_TransformType = 1 Then
            SetTrackbarToSSOP = True
            RevealAndPlace4QOPTrackbar()

            If temp4QData.NumDataPoints > 0 Then
                SetTrackbarToSSOP = True
                DrawPumpCurveWith4Q(1)
                SetTrackbarToSSOP = True
                DrawPumpCurveWith4Q(2)
            End If
        Else ' four_quad_Entry_q_AND_Normlized_SI
            If temp4QData.NumDataPoints > 0 Then
                DrawPumpCurveWith4Q(1)
                DrawPumpCurveWith4Q(2)
            End If
            TRK_4QOP.Visible = False
            PNL_4QOP.Visible = False
        End If


    End Sub
#End Region

End Class
