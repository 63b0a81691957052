Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Public Class AS_AdvancedControls_ImpulseUC

    Friend AdvancedControlsData As AnalysisSetup.MiscData

    Private Enum grdAdvancedEnum
        grdAdvHeader
        grdAdvAirValveRelax
        grdAdvAirValveTol
        grdAdvAirValveIter
        grdAdvAirValveSubAtmo
        grdAdvPumpStartRelax
        grdAdvPumpTripRelax
        grdAdvReliefRelax
        grdAdvShowUpDown
        grdAdvShowIncPipe
        grdAdvNumDecelPoints
        grdAdvPumpAllowNegativeDP
        grdAdvShowForceComponentSelections
        grdAdvUseDirectOverallReactionMethod
        grdAdvSlurryInitialVelGuessRatio
    End Enum

    Dim Loadflag As Boolean = False

    Friend Sub New(ByVal AdvancedControlsDataIn As AnalysisSetup.MiscData)

        InitializeComponent()

        AdvancedControlsData = New AnalysisSetup.MiscData

        AdvancedControlsData.CopyMeFrom(AdvancedControlsDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        LoadData()

    End Sub
    Private Sub LoadData()
        BTN_Defaults.Text = RENVEVIAAppName.Replace("RENVEVIA", "").Trim() & " &Defaults"
        Loadflag = True

        FillAdvancedGrid()

        Loadflag = False
    End Sub

    Private Sub FillAdvancedGrid()

        With GRD_AdvancedParams

            .Clear()
            .Rows = 1
            .Cols = 3
            .FixedRows = 1
            .FixedCols = 1

            .TextMatrix(0, grdAdvancedEnum.grdAdvHeader) = "Parameter"
            .TextMatrix(0, 1) = "Use" & vbCrLf & "Default"
            .TextMatrix(0, 2) = "Value"
            .RowHeight(0) = 450

            .AddItem("Air Valves ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  Relaxation" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvAirValveRelax
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("  Relative Tolerance" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvAirValveTol
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("  Maximum Iterations" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvAirValveIter
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("  Allow Sub-atmospheric" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvAirValveSubAtmo
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("Pumps ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  Startup Relaxation" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvPumpStartRelax
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("  Trip Relaxation" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvPumpTripRelax
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("  Allow Negative dP" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvPumpAllowNegativeDP
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("Relief Valves ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  Relaxation" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvReliefRelax
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("Check Valves ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  # Points for Deceleration" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvNumDecelPoints
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("Pipe Sectioning ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  Show Consider Variance Column" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvShowIncPipe
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("Cavitation ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  Show Upstream/Downstream Profile" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvShowUpDown
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("Forces ---" & vbTab & vbTab)
            .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

            .AddItem("  Show Force Component Selections" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvShowForceComponentSelections
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            .AddItem("  Use Direct Overall Reaction Method" & vbTab & vbTab)
            .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod
            .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked

            If SSLEnabled Then
                .AddItem("Slurry Parameters ---" & vbTab & vbTab)
                .Cell(CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Color.LightSteelBlue
                .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvHeader

                .AddItem("  Initial Velocity Guess Ratio V/Vsm" & vbTab & vbTab)
                .RowData(.Rows - 1) = grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio
                .Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked
            End If

            CommonControls.SizeGridGeneric(GRD_AdvancedParams, 10, 0, False, False)  'leaves space for scroll bar
            .ColWidth(2) = 80

            .FixedAlignment(grdAdvancedEnum.grdAdvHeader) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(grdAdvancedEnum.grdAdvAirValveRelax) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(grdAdvancedEnum.grdAdvAirValveRelax) = AlignmentSettings.flexAlignCenterCenter
            .Cell(CellPropertySettings.flexcpPictureAlignment, 1, 1, .Rows - 1, 1) = AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(grdAdvancedEnum.grdAdvAirValveTol) = AlignmentSettings.flexAlignLeftCenter
            .FixedAlignment(grdAdvancedEnum.grdAdvAirValveTol) = AlignmentSettings.flexAlignCenterCenter
            .Cell(CellPropertySettings.flexcpAlignment, 0, 0, 0, .Cols - 1) = AlignmentSettings.flexAlignCenterCenter

        End With

        Dim RowNum As Integer

        With AdvancedControlsData

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveRelax, 1)
            If (.VacValveRelax > 0 And .VacValveRelax <= 1) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .VacValveRelax.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveTol, 1)
            If (.VacValveTol > 0) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .VacValveTol.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveIter, 1)
            If (.VacValveMaxIter > 0) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .VacValveMaxIter.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveSubAtmo, 1)
            If (.AllowSubAtmosphericVB) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "Yes"
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "No"
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvPumpStartRelax, 1)
            If (.PumpStartRelax > 0 And .PumpStartRelax <= 1) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .PumpStartRelax.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvPumpTripRelax, 1)
            If (.PumpTripRelax > 0 And .PumpTripRelax <= 1) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .PumpTripRelax.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvPumpAllowNegativeDP, 1)
            If (.AllowNegativeDP) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "Yes"
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "No"
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvReliefRelax, 1)
            If (.ReliefValveRelax > 0 And .ReliefValveRelax <= 1) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .ReliefValveRelax.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvShowUpDown, 1)
            If (.ShowUpDownProfileValues) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "Yes"
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "No"
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvShowForceComponentSelections, 1)
            If (.ShowForceComponentsCheckboxes) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "Yes"
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "No"
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod, 1)
            If (.UseDirectOverallReactionMethod) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "Yes"
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "No"
            End If

            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvNumDecelPoints, 1)
            If (.NumDecelPoints > 0 And .NumDecelPoints <> 10) Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = .NumDecelPoints.ToString
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
            End If

        End With

        With AdvancedControlsData
            RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvShowIncPipe, 1)
            If .ShowIncludePipe = 1 Then
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "Yes"
            Else
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                GRD_AdvancedParams.Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                GRD_AdvancedParams.TextMatrix(RowNum, 2) = "No"
            End If

        End With

        If SSLEnabled Then
            With GRD_AdvancedParams
                RowNum = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio, 1)
                If AdvancedControlsData.VsmMultiplier = 2 Then
                    .TextMatrix(RowNum, 2) = "2"
                    .Cell(CellPropertySettings.flexcpChecked, RowNum, 1) = CellCheckedSettings.flexChecked
                    .Cell(CellPropertySettings.flexcpBackColor, RowNum, 2) = SystemColors.ButtonFace
                Else
                    .TextMatrix(RowNum, 2) = CStr(AdvancedControlsData.VsmMultiplier)
                End If
            End With
        End If

    End Sub

    Friend Sub TransferData()

        With AdvancedControlsData
            Dim r As Integer = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveRelax, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .VacValveRelax = -1
            Else
                Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False)
                If Value > 0 Then
                    .VacValveRelax = Value
                Else
                    .VacValveRelax = Value
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveTol, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .VacValveTol = -1
            Else
                Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False)
                If Value > 0 Then
                    .VacValveTol = Value
                Else
                    .VacValveTol = -1
                End If
            End If


            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveIter, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .VacValveMaxIter = -1
            Else
                Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False)
                If Value > 0 Then
                    .VacValveMaxIter = CInt(Value)
                Else
                    .VacValveMaxIter = -1
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvAirValveSubAtmo, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .AllowSubAtmosphericVB = False
            Else
                If GRD_AdvancedParams.TextMatrix(r, 2) = "Yes" Then
                    .AllowSubAtmosphericVB = True
                Else
                    .AllowSubAtmosphericVB = False
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvPumpStartRelax, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .PumpStartRelax = -1
            Else
                Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False)
                If Value > 0 And Value <= 1 Then
                    .PumpStartRelax = Value
                Else
                    .PumpStartRelax = -1
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvPumpTripRelax, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .PumpTripRelax = -1
            Else
                Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False)
                If Value > 0 And Value <= 1 Then
                    .PumpTripRelax = Value
                Else
                    .PumpTripRelax = -1
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvPumpAllowNegativeDP, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .AllowNegativeDP = False
            Else
                If (GRD_AdvancedParams.TextMatrix(r, 2) = "Yes") Then
                    .AllowNegativeDP = True
                Else
                    .AllowNegativeDP = False
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvReliefRelax, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .ReliefValveRelax = -1
            Else
                Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False)
                If Value > 0 And Value <= 1 Then
                    .ReliefValveRelax = Value
                Else
                    .ReliefValveRelax = -1
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvShowUpDown, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .ShowUpDownProfileValues = False
            Else
                If (GRD_AdvancedParams.TextMatrix(r, 2) = "Yes") Then
                    .ShowUpDownProfileValues = True
                Else
                    .ShowUpDownProfileValues = False
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvShowForceComponentSelections, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .ShowForceComponentsCheckboxes = False
            Else
                If (GRD_AdvancedParams.TextMatrix(r, 2) = "Yes") Then
                    .ShowForceComponentsCheckboxes = True
                Else
                    .ShowForceComponentsCheckboxes = False
                End If
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .UseDirectOverallReactionMethod = False
            Else
                If (GRD_AdvancedParams.TextMatrix(r, 2) = "Yes") Then
                    .UseDirectOverallReactionMethod = True
                Else
                    .UseDirectOverallReactionMethod = False
                End If
            End If

            If Not .ShowForceComponentsCheckboxes Then
                Pipe_Mod.ForceFileIncludeFriction = True
                Pipe_Mod.ForceFileIncludeMomentum = True
                ComponentData.OutputData.ForceIncFriction = True
                ComponentData.OutputData.ForceIncMomemtum = True
            End If

            r = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvNumDecelPoints, 1)
            If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked) Then
                .NumDecelPoints = 10
            Else
                Dim Value As Integer = CInt(CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(r, 2), False, False))
                If Value > 0 Then
                    .NumDecelPoints = Value
                Else
                    .NumDecelPoints = 10
                End If
            End If

        End With

        With AdvancedControlsData

            Dim RowCk As Integer
            Dim r As Integer = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvShowIncPipe, 1)
            Dim CurSetting As Integer = .ShowIncludePipe

            If GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked Then
                .ShowIncludePipe = 0
                If CurSetting <> .ShowIncludePipe Then
                    For Pipe_Index As Integer = 1 To MaxPipeIndex
                        PipeObj(Pipe_Index).IncludeInSectioning = True
                    Next
                    FORMMDI(8) = False  'Setup Not Confirmed for Pipe Sectioning
                End If
            Else
                Dim Value As String = GRD_AdvancedParams.TextMatrix(r, 2)

                If Value = "Yes" Then
                    .ShowIncludePipe = 1
                Else
                    .ShowIncludePipe = 0
                    If CurSetting <> .ShowIncludePipe Then
                        For Pipe_Index As Integer = 1 To MaxPipeIndex
                            PipeObj(Pipe_Index).IncludeInSectioning = True
                        Next
                        FORMMDI(8) = False 'Setup Not Confirmed for Pipe Sectioning
                    End If
                End If
            End If

            If SSLEnabled Then
                RowCk = CommonControls.GridRowForObjIndex(GRD_AdvancedParams, grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio, 1)
                If (GRD_AdvancedParams.Cell(CellPropertySettings.flexcpChecked, RowCk, 1) = CellCheckedSettings.flexChecked) Then
                    .VsmMultiplier = 2.0
                Else
                    Dim Value As Single = CommonNumbers.CSingle(GRD_AdvancedParams.TextMatrix(RowCk, 2), False, False)
                    If Value > 0 Then
                        .VsmMultiplier = Value
                    Else
                        .VsmMultiplier = 2.0
                    End If
                End If
            End If

        End With

    End Sub


    Private Sub GRD_AdvancedParams_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_AdvancedParams.AfterEdit

        With GRD_AdvancedParams

            If (e.Col = 1) Then
                If (.Cell(CellPropertySettings.flexcpChecked, e.Row, 1) = CellCheckedSettings.flexUnchecked) Then
                    Select Case .RowData(e.Row)
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveRelax
                            .TextMatrix(e.Row, 2) = "0.1"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveTol
                            .TextMatrix(e.Row, 2) = "1.0E-6"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveIter
                            .TextMatrix(e.Row, 2) = "10000"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveSubAtmo
                            .TextMatrix(e.Row, 2) = "No"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpStartRelax
                            .TextMatrix(e.Row, 2) = CommonNumbers.CDecimalRead("0.1")
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpTripRelax
                            .TextMatrix(e.Row, 2) = "1"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpAllowNegativeDP
                            .TextMatrix(e.Row, 2) = "No"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvReliefRelax
                            .TextMatrix(e.Row, 2) = CommonNumbers.CDecimalRead("0.5")
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowUpDown
                            .TextMatrix(e.Row, 2) = "No"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowIncPipe
                            .TextMatrix(e.Row, 2) = "No"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvNumDecelPoints
                            .TextMatrix(e.Row, 2) = "10"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowForceComponentSelections
                            .TextMatrix(e.Row, 2) = "No"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod
                            .TextMatrix(e.Row, 2) = "No"
                        Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio
                            .TextMatrix(e.Row, 2) = "2"
                        Case Else
                            .TextMatrix(e.Row, 2) = ""
                    End Select

                    .Cell(CellPropertySettings.flexcpBackColor, e.Row, 2) = SystemColors.Window
                Else
                    If (CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveSubAtmo) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowUpDown) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpAllowNegativeDP) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowForceComponentSelections) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod)) Then
                        .TextMatrix(e.Row, 2) = "No"
                    Else
                        If CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowIncPipe) Then
                            .TextMatrix(e.Row, 2) = "No"
                        Else
                            If CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio) Then
                                .TextMatrix(e.Row, 2) = "2"
                            Else
                                .TextMatrix(e.Row, 2) = ""
                            End If
                        End If

                    End If

                    .Cell(CellPropertySettings.flexcpBackColor, e.Row, 2) = SystemColors.ButtonFace

                End If
            End If

        End With

    End Sub

    Private Sub GRD_AdvancedParams_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_AdvancedParams.BeforeEdit
        If (e.Row = 0) Then
            e.Cancel = True
        Else
            With GRD_AdvancedParams
                .ComboList = ""
                If e.Col = 0 Then
                    e.Cancel = True
                ElseIf CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvHeader) Then
                    e.Cancel = True
                Else
                    If e.Col = 2 Then
                        If (.Cell(CellPropertySettings.flexcpChecked, e.Row, 1) = CellCheckedSettings.flexChecked) Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        If (CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveSubAtmo) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowUpDown) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowIncPipe) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpAllowNegativeDP) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowForceComponentSelections) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod)) Then
                            .ComboList = "No|Yes"
                        End If
                    End If
                End If

            End With

        End If

    End Sub

    Private Sub GRD_AdvancedParams_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRD_AdvancedParams.Click

        LBL_Description.Text = "Description:"

        With GRD_AdvancedParams
            Select Case .RowData(.Row)
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveRelax
                    LBL_Description.Text = "Description: Relaxation used during the iterations when calculating the air valve conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveTol
                    LBL_Description.Text = "Description: Tolerance used during the iterations when calculating the air valve conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveIter
                    LBL_Description.Text = "Description: Maximum number of iterations used when calculating the air valve conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveSubAtmo
                    LBL_Description.Text = "Description: Whether  to allow the air valves to operate at sub-atmospheric conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpStartRelax
                    LBL_Description.Text = "Description: Relaxation used during the iterations when calculating the pump start up conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpTripRelax
                    LBL_Description.Text = "Description: Relaxation used during the iterations when calculating the pump trip conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpAllowNegativeDP
                    LBL_Description.Text = "Description: Allow a centrifugal pump curve to be extrapolated to calculate negative pressure rise."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvReliefRelax
                    LBL_Description.Text = "Description: Relaxation used during the iterations when calculating the relief valve conditions."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowUpDown
                    LBL_Description.Text = "Description: If cavitation exists the values upstream and downstream of the pipe station may be different. This allows these values to be graphed."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowIncPipe
                    LBL_Description.Text = "Description: Show/Hide the Consider Variance column on the Sectioning panel in Analysis Setup."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvNumDecelPoints
                    LBL_Description.Text = "Description: The number of points to use when determining fluid declearation for swing check valves."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowForceComponentSelections
                    LBL_Description.Text = "Description: If set to ""Yes,"" allow the exclusion of pipe friction forces and some momentum terms in the calculation, display, or export of a force set. The default of ""No"" will force all of these component forces to be included."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod
                    LBL_Description.Text = "Description: If set to ""Yes,"" calculate the force acting on the pipe with the Direct Overall Reaction Method, using acceleration like terms, instead of doing a summation of component forces."
                Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio
                    LBL_Description.Text = "Description: ."
            End Select

        End With

    End Sub

    Private Sub GRD_AdvancedParams_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_AdvancedParams.ValidateEdit

        With GRD_AdvancedParams

            Dim Value As Single
            Dim ErrorMessage As String

            If e.Col = 2 Then
                If (CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveRelax) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpStartRelax) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpTripRelax) OrElse CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvReliefRelax)) Then
                    If Not String.IsNullOrEmpty(.EditText) Then
                        If Not Single.TryParse(.EditText, Value) Then
                            ErrorMessage = "Only real numbers are allowed for the relaxation. Please enter a new relaxation."
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                            e.Cancel = True
                            Exit Sub
                        Else
                            If (Value <= 0) Or (Value > 1) Then
                                ErrorMessage = "The relaxation value must be greater than 0 and less than or equal to 1. Please enter a new relaxation."
                                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                ElseIf (CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveIter)) Then
                    If Not String.IsNullOrEmpty(.EditText) Then
                        If Not Single.TryParse(.EditText, Value) Then
                            ErrorMessage = "Only real numbers are allowed for the number of iterations. Please enter a new number of iterations."
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                            e.Cancel = True
                            Exit Sub
                        Else
                            If (Value < 1) Then
                                ErrorMessage = "The number of iterations must be greater than 1. Please enter a new number of iterations."
                                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                ElseIf (CBool(.RowData(e.Row) = AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveTol)) AndAlso (Not String.IsNullOrEmpty(.EditText)) Then
                    If Not Single.TryParse(.EditText, Value) Then
                        ErrorMessage = "Only real numbers are allowed for the tolerance. Please enter a new tolerance."
                        ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                        e.Cancel = True
                        Exit Sub
                    ElseIf (Value <= 0) Then
                        ErrorMessage = "The tolerance must be greater than 0. Please enter a new tolerance."
                        ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

        End With

    End Sub


    Private Sub BTN_Defaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Defaults.Click

        With GRD_AdvancedParams

            For i As Integer = 1 To .Rows - 1
                Select Case .RowData(i)
                    Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveRelax, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpStartRelax, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpTripRelax, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvReliefRelax, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvSlurryInitialVelGuessRatio
                        .Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked
                        .Cell(CellPropertySettings.flexcpBackColor, i, 2) = SystemColors.ButtonFace
                        .TextMatrix(i, 2) = ""
                    Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveTol, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveIter, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvNumDecelPoints
                        .Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked
                        .Cell(CellPropertySettings.flexcpBackColor, i, 2) = SystemColors.ButtonFace
                        .TextMatrix(i, 2) = ""
                    Case AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvAirValveSubAtmo, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowUpDown, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowIncPipe, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvPumpAllowNegativeDP, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvShowForceComponentSelections, AS_AdvancedControls_ImpulseUC.grdAdvancedEnum.grdAdvUseDirectOverallReactionMethod
                        .Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked
                        .Cell(CellPropertySettings.flexcpBackColor, i, 2) = SystemColors.ButtonFace
                        .TextMatrix(i, 2) = "No"
                End Select
            Next

        End With

    End Sub

    Private Sub GRD_AdvancedParams_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_AdvancedParams.MouseWheel
        With GRD_AdvancedParams
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_AdvancedParams_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRD_AdvancedParams.MouseEnter
        GRD_AdvancedParams.Focus()
    End Sub

    Private Sub BTN_UserDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_UserDefault.Click

        If EXE_Mode Then On Error Resume Next

        Dim iniError As Integer
        Dim TempTC As ComponentData.TransientControlStyle

        CheckINIFile(iniError)
        If iniError = -1 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        TempTC = ComponentData.TransientControl

        ' Load up data into Advanced Solution Parameters dialog
        Call Read_INI_AdvancedSolutionParameters_Impulse(ComponentData.TransientControl)
        ' The grid is filled from AdvancedControlsData, so the values read go there; the INI file
        ' holds no Include Pipe or Vsm setting, and those keep the window's values.
        AdvancedControlsData.CopyMeFrom(New AnalysisSetup.MiscData With {.ShowIncludePipe = AdvancedControlsData.ShowIncludePipe, .VsmMultiplier = AdvancedControlsData.VsmMultiplier}, AnalysisSetup.Section.AdvancedParameters)

        LoadData()

        ComponentData.TransientControl = TempTC
        Cursor.Current = Cursors.Default


    End Sub

    Private Sub BTN_SetAsDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SetAsDefault.Click

        Dim ANS As DialogResult
        Dim ErrorMessage As String
        Dim TempTC As ComponentData.TransientControlStyle

        Try

            ErrorMessage = "Setting current window advanced parameter settings as the default will erase all previous user default settings. Are you sure you want to change the user defaults?"
            ANS = ShowMessage(ErrorMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))

            If ANS = DialogResult.Yes Then

                Cursor.Current = Cursors.WaitCursor

                TempTC = ComponentData.TransientControl
                ' The grid goes into AdvancedControlsData, and the INI file is written from the
                ' global data, so the window's values pass through it; the model's are put back.
                Dim ModelData As New AnalysisSetup.MiscData
                Call TransferData()
                AdvancedControlsData.TransferDataToExternalObjects(AnalysisSetup.Section.AdvancedParameters)
                Write_INI_AdvancedSolutionParameters()
                ComponentData.TransientControl = TempTC
                ModelData.TransferDataToExternalObjects(AnalysisSetup.Section.AdvancedParameters)

                Cursor.Current = Cursors.Default
            End If

        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
        End Try

    End Sub

    Private Sub GRD_AdvancedParams_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles GRD_AdvancedParams.BeforeSort
        e.Cancel = True
    End Sub
End Class
