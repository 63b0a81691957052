' Loads a solid's stored properties into the curve-fit form and rebuilds the particle-size grid
' and the combo boxes that depend on pump configurations. LoadEditSolidData sets the
' constant-property, terminal-velocity, M-exponent and mesh controls from mvarSolidObj, and for
' mesh data it ends by calling UpdateD50D85FromGrid. That routine interpolates the grid's
' percent-versus-size points to fill the D50, D85 and D100 boxes, and SetupMeshSizeGrid calls it
' again after rebuilding the grid. The units combos have to be filled by LoadSolidPropertyUnits
' before stored units can be selected in them. GetMaxXAxisValue and MaxRawDataIndependentVar pick
' the graph's x-axis limit, and TXT_RunoutFlowRate_Leave resets the pump graph limits whenever the
' runout flow may have changed.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.Linq
Imports ImpControls.ImpControls
Imports DevExpress.XtraSpreadsheet.Model
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    Private Sub LoadEditSolidData()

        ' Fills every solid-related control from mvarSolidObj; the units combos must already hold
        ' their lists, because each Change_ComboBox_ListIndex only selects an existing entry.
        Dim c_Solid As Solid
        Dim ok As Boolean
        Dim j As Integer


        c_Solid = mvarSolidObj

        TXT_SolidName.Text = c_Solid.SolidName
        EnableTextBox(TXT_SolidName, False, False, False)
        ok = Change_ComboBox_ListIndex(CMB_SolidTemperatureUnits, c_Solid.CurveFitTemperatureUnits, False, False, False)

        'Check to see if user wants to just enter constant properties
        If c_Solid.NumDensityCurveFitConstants = 1 And c_Solid.NumSpecificHeatCurveFitConstants <= 1 And c_Solid.NumThermalConductivityCurveFitConstants <= 1 Then

            CHK_ConstantSolidProps.CheckState = CheckState.Checked
            TXT_SolidDensity.Text = c_Solid.DensityConstant(0)
            ok = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, c_Solid.DensityUnits, False, False, False)

            ' Specific heat, conductivity and bulk modulus are optional in constant mode, so their
            ' box and units are filled only when the solid has units stored for them.
            If UnitsExist(c_Solid.SpecificHeatUnits) Then
                TXT_SolidSpecificHeat.Text = c_Solid.SpecificHeatConstant(0)
                ok = Change_ComboBox_ListIndex(CMB_SolidSpecificHeatUnits, c_Solid.SpecificHeatUnits, False, False, False)
            End If

            If UnitsExist(c_Solid.ThermalConductivityUnits) Then
                TXT_SolidConductivity.Text = c_Solid.ThermalConductivityConstant(0)
                ok = Change_ComboBox_ListIndex(CMB_SolidConductivityUnits, c_Solid.ThermalConductivityUnits, False, False, False)
            End If

            If UnitsExist(c_Solid.BulkModulusUnits) Then
                TXT_SolidBulkMod.Text = c_Solid.BulkModulusConstant(0)
                ok = Change_ComboBox_ListIndex(CMB_SolidBulkModUnits, c_Solid.BulkModulusUnits, False, False, False)
            End If
        Else
            CHK_ConstantSolidProps.CheckState = CheckState.Unchecked
            Call CHK_ConstantSolidProps_CheckedChanged(CHK_ConstantSolidProps, New System.EventArgs())
        End If

        ' The sign of VoVs picks the parameter: a positive value is the Vt/Vts ratio, and zero or
        ' a negative value is a shape factor stored negated, so -0.8 selects the shape-factor
        ' option and shows 0.8.
        If c_Solid.VoVs > 0 Then
            OPT_TermVelParam_VtVts.Checked = True
            TXT_SolidTermVelParam.Text = c_Solid.VoVs
        Else
            OPT_TermVelParam_ShapeFactorK.Checked = True
            TXT_SolidTermVelParam.Text = Math.Abs(c_Solid.VoVs)
        End If

        ' In Jalbelia mode the exponent is forced below -0.5, so the calculated option is always
        ' selected there.
        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
            c_Solid.MExponent = -1
        End If
        ' The M box is cleared first so that it stays blank when the calculated option is chosen;
        ' an exponent below -0.5 means the value is calculated rather than entered.
        TXT_MValue.Text = ""
        If c_Solid.MExponent < -0.5 Then
            OPT_MCalc_Calculated.Checked = True
        Else
            OPT_MCalc_User.Checked = True
            TXT_MValue.Text = c_Solid.MExponent
        End If

        ' The M raw data is copied into the form's local set only when the solid marks it as used,
        ' so later edits change the copy and not the solid's own data.
        If c_Solid.MRawDataUsed = 1 Then
            LocalSlurryMRawDataUsed = 1
            mvarLocalSlurryMRawData.CopyMeFrom(c_Solid.MRawData)
        Else
            LocalSlurryMRawDataUsed = 0
        End If

        ' When the solid has no diameter units stored, the D50 combo falls back to the first
        ' preferred unit, so the D50/D85 numbers shown next always have a units label.
        If UnitsExist(c_Solid.d50d85Units) Then
            ok = Change_ComboBox_ListIndex(CMB_D50_Units, c_Solid.d50d85Units, False, False, False)
        Else
            ok = Change_ComboBox_ListIndex(CMB_D50_Units, ParameterData.PreferredUnits(0), False, False, False)
        End If
        TXT_D50.Text = c_Solid.d50
        TXT_D85.Text = c_Solid.d85

        Select Case c_Solid.MeshType
            Case meshTypeEnum.meshTypeUndefined
                CHK_UseMeshData.CheckState = CheckState.Unchecked
                Call CHK_UseMeshData_CheckedChanged(CHK_UseMeshData, New System.EventArgs())

            Case meshTypeEnum.meshTypeUserSpecifiedMesh
                CHK_UseMeshData.CheckState = CheckState.Checked
                CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(meshTypeEnum.meshTypeUserSpecifiedMesh)

                ' Mesh rows are 1-based to match the grid's data rows under the header row; in
                ' this branch a row with 0 percent is still written, while the two branches below
                ' skip rows whose percent is not above zero.
                For j = 1 To c_Solid.NumMeshPoints
                    If c_Solid.MeshPct(j) >= 0 Then
                        GRD_MeshData.TextMatrix(j, 1) = c_Solid.MeshSize(j)
                        GRD_MeshData.TextMatrix(j, 2) = c_Solid.MeshPct(j)
                    End If
                Next j

                TXT_D100.Text = c_Solid.d100

                Call UpdateD50D85FromGrid()

            Case meshTypeEnum.meshTypePreDefinedMesh
                CHK_UseMeshData.CheckState = CheckState.Checked
                CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(meshTypeEnum.meshTypePreDefinedMesh)
                Call CHK_UseMeshData_CheckedChanged(CHK_UseMeshData, New System.EventArgs())

                For j = 1 To c_Solid.NumMeshPoints
                    If c_Solid.MeshPct(j) > 0 Then
                        GRD_MeshData.TextMatrix(j, 1) = c_Solid.MeshSize(j)
                        GRD_MeshData.TextMatrix(j, 2) = c_Solid.MeshPct(j)
                    End If
                Next j
                TXT_D100.Text = c_Solid.d100
                Call UpdateD50D85FromGrid()

            Case meshTypeEnum.meshTypeGranulometricSpreadDist
                CHK_UseMeshData.CheckState = CheckState.Checked
                CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(meshTypeEnum.meshTypeGranulometricSpreadDist)
                Call CHK_UseMeshData_CheckedChanged(CHK_UseMeshData, New System.EventArgs())

                For j = 1 To c_Solid.NumMeshPoints
                    If c_Solid.MeshPct(j) > 0 Then
                        GRD_MeshData.TextMatrix(j, 1) = c_Solid.MeshSize(j)
                        GRD_MeshData.TextMatrix(j, 2) = c_Solid.MeshPct(j)
                    End If
                Next j
        End Select

        ' Releases only the local reference; mvarSolidObj still holds the solid.
        c_Solid = Nothing
    End Sub

    ''' <summary>
    ''' Builds a percent-to-size data set from the mesh grid and interpolates it to show D50, D85
    ''' and D100 in the units chosen in the D50 combo.
    ''' </summary>
    Private Sub UpdateD50D85FromGrid()

        Dim DataObj As RawDataSet
        Dim MeshPct As Single, ParticleSize As Single
        Dim DataPointIndex As Integer
        Dim j As Integer

        ' An empty first size cell means the grid holds no data, and the routine then returns
        ' without touching the three D boxes.
        If EmptyString(GRD_MeshData.TextMatrix(1, 1)) Then Exit Sub

        DataObj = New RawDataSet
        With GRD_MeshData
            For j = 1 To .Rows - 1
                ' Rows are used only when the percent column is filled; the percent becomes the X
                ' value and the particle size the Y value, so the interpolation below finds a size
                ' for a given percent.
                If Not String.IsNullOrEmpty(.TextMatrix(j, 2)) Then
                    MeshPct = CSingle(.TextMatrix(j, 2), False, False)
                    ParticleSize = CSingle(.TextMatrix(j, 1), False, False)

                    DataPointIndex = DataObj.AddXYData(MeshPct, ParticleSize, 1, 0, False)
                End If
            Next j
        End With

        If DataObj.NumDataPoints > 0 Then
            ' D50 is the size read at 50 on the percent axis; a zero or negative result clears the
            ' box instead of showing a meaningless size.
            ParticleSize = DataObj.GetInterpolatedValue(50, 1, True, False, 0)
            If ParticleSize <= 0 Then
                TXT_D50.Text = ""
            Else
                'Convert from microns to ft
                ParticleSize = ParticleSize * Units_Mod.Convert_To_Feet("mm") / 1000
                'Convert to user units
                ParticleSize = ParticleSize * Units_Mod.Convert_From_Feet(CMB_D50_Units.Text)
                TXT_D50.Text = FormattedNumber(ParticleSize, ParticleSize, ParticleSize, 3)
            End If

            ' D85 is read at 15 on the percent axis, so the D85 box shows the size at which 15
            ' percent is retained.
            ParticleSize = DataObj.GetInterpolatedValue(15, 1, True, False, 0)
            If ParticleSize <= 0 Then
                TXT_D85.Text = ""
            Else
                'Convert from microns to ft
                ParticleSize = ParticleSize * Units_Mod.Convert_To_Feet("mm") / 1000
                'Convert to user units
                ParticleSize = ParticleSize * Units_Mod.Convert_From_Feet(CMB_D50_Units.Text)
                TXT_D85.Text = FormattedNumber(ParticleSize, ParticleSize, ParticleSize, 3)
            End If

            ' D100 is read at 0 on the percent axis. Sizes are in microns, so 500 microns becomes
            ' 0.5 mm, is turned into feet by the mm factor, and is then converted to the D50
            ' combo's units.
            ParticleSize = DataObj.GetInterpolatedValue(0, 1, True, False, 0)
            If ParticleSize <= 0 Then
                TXT_D100.Text = ""
            Else
                'Convert from microns to ft
                ParticleSize = ParticleSize * Units_Mod.Convert_To_Feet("mm") / 1000
                'Convert to user units
                ParticleSize = ParticleSize * Units_Mod.Convert_From_Feet(CMB_D50_Units.Text)
                TXT_D100.Text = FormattedNumber(ParticleSize, ParticleSize, ParticleSize, 3)
            End If
        Else
            TXT_D50.Text = ""
            TXT_D85.Text = ""
            TXT_D100.Text = ""
        End If

    End Sub


    ''' <summary>
    ''' Clears and rebuilds the mesh grid's columns and headers for whichever distribution type
    ''' CMB_MeshDataType holds, and then recomputes the D values.
    ''' </summary>
    Private Sub SetupMeshSizeGrid()

        Dim j As Integer

        With GRD_MeshData
            .Clear()
            ' The Tyler option starts from the header row alone and adds seven fixed rows that
            ' hold the mesh label and the opening size in microns; the third column is left empty
            ' for the percent retained.
            If CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(meshTypeEnum.meshTypePreDefinedMesh) Then
                .Rows = 1
                .Cols = 3
                .RowHeight(0) = 30
                .AddItem("+20" & Chr(9) & 841 & Chr(9))
                .AddItem("+35" & Chr(9) & 500 & Chr(9))
                .AddItem("+60" & Chr(9) & 250 & Chr(9))
                .AddItem("+100" & Chr(9) & 149 & Chr(9))
                .AddItem("+200" & Chr(9) & 74 & Chr(9))
                .AddItem("+325" & Chr(9) & 44 & Chr(9))
                .AddItem("+19 Micron" & Chr(9) & 19 & Chr(9))
                .TextMatrix(0, 0) = "Tyler" & vbCrLf & "Mesh Size"
                .TextMatrix(0, 1) = "Size" & vbCrLf & "(Micron)"
                .TextMatrix(0, 2) = "% Retained" & vbCrLf & "On Mesh"
                GRD_MeshData.AutoSizeCol(0)
                .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                GRD_MeshData.AutoSizeCol(1)
                .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                GRD_MeshData.AutoSizeCol(2)
                .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(meshTypeEnum.meshTypeUserSpecifiedMesh) Then
                ' The user-entered types give every data row a 1-based row number in column 0; the
                ' granulometric type labels its second column as a mean size and its third as a
                ' decimal fraction in the band instead of a percent.
                .Cols = 3
                SetGridMaxRows(GRD_MeshData, 1)
                .RowHeight(0) = 30
                .TextMatrix(0, 0) = ""
                .TextMatrix(0, 1) = "Particle Size" & vbCrLf & "(Micron)"
                .TextMatrix(0, 2) = "% Retained" & vbCrLf & "On Mesh"
                For j = 1 To .Rows - 1
                    .TextMatrix(j, 0) = ToSTR(j)
                Next j
                GRD_MeshData.AutoSizeCol(0)
                .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                GRD_MeshData.AutoSizeCol(1)
                .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                GRD_MeshData.AutoSizeCol(2)
                .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(meshTypeEnum.meshTypeGranulometricSpreadDist) Then
                .Cols = 3
                SetGridMaxRows(GRD_MeshData, 1)
                .RowHeight(0) = 30
                .TextMatrix(0, 0) = ""
                .TextMatrix(0, 1) = "Mean Particle Size" & vbCrLf & "(Micron)"
                .TextMatrix(0, 2) = "Solid Fraction in Band" & vbCrLf & "(Decimal)"
                For j = 1 To .Rows - 1
                    .TextMatrix(j, 0) = ToSTR(j)
                Next j
                GRD_MeshData.AutoSizeCol(0)
                .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                GRD_MeshData.AutoSizeCol(1)
                .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                GRD_MeshData.AutoSizeCol(2)
                .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            End If
        End With

        ' With the Tyler rows the size column is filled and D values are computed; after the
        ' user-entered layouts the grid has just been cleared, so the call returns at once and
        ' leaves the D boxes as they were.
        Call UpdateD50D85FromGrid()

    End Sub

    ''' <summary>
    ''' Fills each solid units combo and then selects the solid's stored units in it; the fill must
    ''' come first so that the selection finds an entry.
    ''' </summary>
    Private Sub LoadSolidPropertyUnits()

        ' When EXE_Mode is set, any error in filling or selecting is skipped and the remaining
        ' combos are still loaded.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ok As Boolean

        Load_Temperature_Units(CMB_SolidTemperatureUnits)
        ok = Change_ComboBox_ListIndex(CMB_SolidTemperatureUnits, mvarSolidObj.CurveFitTemperatureUnits, False, False, False)

        Load_Density_Units(CMB_SolidDensityUnits)
        ok = Change_ComboBox_ListIndex(CMB_SolidDensityUnits, mvarSolidObj.DensityUnits, False, False, False)

        Load_SpecificHeat_Units(CMB_SolidSpecificHeatUnits)
        ok = Change_ComboBox_ListIndex(CMB_SolidSpecificHeatUnits, mvarSolidObj.SpecificHeatUnits, False, False, False)

        Load_Conductivity_Units(CMB_SolidConductivityUnits)
        ok = Change_ComboBox_ListIndex(CMB_SolidConductivityUnits, mvarSolidObj.ThermalConductivityUnits, False, False, False)

        Load_PressureAbsolute_Units(CMB_SolidBulkModUnits)
        ok = Change_ComboBox_ListIndex(CMB_SolidBulkModUnits, mvarSolidObj.BulkModulusUnits, False, False, False)

        ' The D50 combo is only filled here; its selection is made in LoadEditSolidData from the
        ' solid's d50d85Units.
        Load_Diameter_Units(CMB_D50_Units)

    End Sub

    ''' <summary>
    ''' Reports whether a Y column holds usable data for the current curve type; for curve types not
    ''' listed in the Select Case the function returns its default of False.
    ''' </summary>
    Private Function DataExistsForColumn(ByVal YColNum As Integer, Optional ByRef EnthCurveNumber As Integer = 0) As Boolean

        Dim i As Integer

        Select Case getCurveType()

            Case curvefittypeEnums.curvefittypeXYInterpolation
                With GRD_Data
                    DataExistsForColumn = False
                    ' For XY interpolation the column must be mapped to a raw data set (index
                    ' above zero) and hold at least two valid Y points, since one point cannot be
                    ' interpolated.
                    If ColYRawDataIndex(YColNum) > 0 Then
                        If RawDataObj.NumValidYDataPoints(ColYRawDataIndex(YColNum)) > 1 Then DataExistsForColumn = True
                    End If
                End With

                'Only uses one column of data
            Case curvefittypeEnums.curvefittypeSpecialValve, curvefittypeEnums.curvefittypePolynomialFluid, curvefittypeEnums.curvefittypeVariableK, curvefittypeEnums.curvefittypePolynomial
                ' For the polynomial-style types, data exists when any fit constant is nonzero; a
                ' column whose constants are all zero counts as empty.
                With ColCurveFitConstants(YColNum)
                    If .NumConstants = 0 Then
                        DataExistsForColumn = False
                    Else
                        For i = 0 To .NumConstants - 1
                            If .ConstVal(i) <> 0 Then
                                DataExistsForColumn = True
                                ' The jump to DataExistsRtn leaves both the loop and the Select
                                ' Case once a nonzero constant is found, so the False set after
                                ' the loop is not reached.
                                GoTo DataExistsRtn
                            End If
                        Next i
                        DataExistsForColumn = False
                    End If
                End With

        End Select
DataExistsRtn:

    End Function

    ''' <summary>
    ''' Lists each distinct positive RPM among the pump configurations in first-seen order; for RPMs
    ''' 1750, 0, 1750 and 3500 the list is 1750 and 3500.
    ''' </summary>
    Private Sub FillComboRPM()

        Dim IsOK As Boolean
        Dim i As Integer, j As Integer

        With CMB_RPM
            .BindStart()

            For i = 1 To mvarNumPumpConfigs
                If mvarPumpConfig(i).RPM > 0 Then
                    IsOK = True
                    ' Scans the earlier configurations backwards and drops the value if any of
                    ' them already has it, which keeps the first occurrence.
                    For j = i - 1 To 1 Step -1
                        If mvarPumpConfig(j).RPM = mvarPumpConfig(i).RPM Then
                            IsOK = False
                            Exit For
                        End If
                    Next j

                    If IsOK Then .AFTListAdd(CStr(mvarPumpConfig(i).RPM), -1)
                End If
            Next i

            .BindEnd()

            ' Selects the first entry only when one was added, so an empty list is left with no
            ' selection.
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' The item data of each entry is a meshTypeEnum value, which is what AFTListGetIndex maps back
    ''' to a list index in LoadEditSolidData and SetupMeshSizeGrid.
    ''' </summary>
    Private Sub FillPSDTypeCombo()

        If EXE_Mode Then
            On Error Resume Next
        End If

        With CMB_MeshDataType
            .BindStart()
            .AFTListAdd("User Specified Mesh", meshTypeEnum.meshTypeUserSpecifiedMesh)
            .AFTListAdd("Pre-defined Tyler Mesh", meshTypeEnum.meshTypePreDefinedMesh)
            .AFTListAdd("Granulometric Spread Distribution", meshTypeEnum.meshTypeGranulometricSpreadDist)
            .BindEnd()
        End With

    End Sub

    ''' <summary>
    ''' Same distinct, first-seen filling as FillComboRPM, keyed on impeller diameter;
    ''' configurations with a zero or negative diameter are left out.
    ''' </summary>
    Private Sub FillComboImpellerDia()

        Dim IsOK As Boolean
        Dim i As Integer, j As Integer

        With CMB_ImpellerDia
            .BindStart()

            For i = 1 To mvarNumPumpConfigs
                If mvarPumpConfig(i).ImpellerDia > 0 Then
                    IsOK = True
                    For j = i - 1 To 1 Step -1
                        If mvarPumpConfig(j).ImpellerDia = mvarPumpConfig(i).ImpellerDia Then
                            IsOK = False
                            Exit For
                        End If
                    Next j

                    If IsOK Then .AFTListAdd(CStr(mvarPumpConfig(i).ImpellerDia), -1)
                End If
            Next i

            .BindEnd()

            If .Items.Count > 0 Then .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Fills the corrected-speed combo from the same RPM values as FillComboRPM, so both combos
    ''' start with the same list.
    ''' </summary>
    Private Sub FillComboCorrectedSpeed()

        Dim IsOK As Boolean
        Dim i As Integer, j As Integer

        With CMB_CorrectedSpeed
            .BindStart()

            For i = 1 To mvarNumPumpConfigs
                If mvarPumpConfig(i).RPM > 0 Then
                    IsOK = True
                    For j = i - 1 To 1 Step -1
                        If mvarPumpConfig(j).RPM = mvarPumpConfig(i).RPM Then
                            IsOK = False
                            Exit For
                        End If
                    Next j

                    If IsOK Then .AFTListAdd(CStr(mvarPumpConfig(i).RPM), -1)
                End If
            Next i

            .BindEnd()

            If .Items.Count > 0 Then .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Same distinct filling keyed on the IGV angle; only angles above zero are listed, so an angle
    ''' of zero never appears as a choice.
    ''' </summary>
    Private Sub FillComboIGVAngle()

        Dim IsOK As Boolean
        Dim i As Integer, j As Integer

        With CMB_IGV_Angle
            .BindStart()

            For i = 1 To mvarNumPumpConfigs
                If mvarPumpConfig(i).IGV_Angle > 0 Then
                    IsOK = True
                    For j = i - 1 To 1 Step -1
                        If mvarPumpConfig(j).IGV_Angle = mvarPumpConfig(i).IGV_Angle Then
                            IsOK = False
                            Exit For
                        End If
                    Next j

                    If IsOK Then .AFTListAdd(CStr(mvarPumpConfig(i).IGV_Angle), -1)
                End If
            Next i

            .BindEnd()

            If .Items.Count > 0 Then .SelectedIndex = 0
        End With

    End Sub


    ''' <summary>
    ''' Clicking the runout box sets the status to curve done, unless a configuration is being
    ''' edited, in which case the editing status is kept.
    ''' </summary>
    Private Sub TXT_RunoutFlowRate_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TXT_RunoutFlowRate.Click

        If (PumpConfigDataStatus <> ConfigStatus.statusEditing) Then PumpConfigDataStatus = ConfigStatus.statusCurveDone

    End Sub
    Private Sub TXT_RunoutFlowRate_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TXT_RunoutFlowRate.Leave

        ' The runout flow feeds GetMaxXAxisValue for pumps, so the pump graphs' maximum x values
        ' are reset whenever the box loses focus.
        ResetPumpGraphsMaxXVals()

    End Sub

    ''' <summary>
    ''' Returns the largest value in the independent-variable column of the data grid, or 0 when the
    ''' grid is disabled.
    ''' </summary>
    Private Function MaxRawDataIndependentVar() As Single

        Dim j As Integer

        If GRD_Data.Enabled Then
            ' Starts from -1.0E+30 so that the first row read replaces it; with no data rows the
            ' function returns -1.0E+30, which callers treat as not positive.
            MaxRawDataIndependentVar = -1.0E+30

            With GRD_Data
                For j = FirstDataRowOffset + 1 To .Rows - 1
                    MaxRawDataIndependentVar = Maximum(MaxRawDataIndependentVar, CSingle(.TextMatrix(j, 1), False, False))
                Next j
            End With
        Else
            MaxRawDataIndependentVar = 0
        End If

    End Function

    ''' <summary>
    ''' Picks the graph's x-axis maximum through a chain of fallbacks, each tried only while the
    ''' value so far is zero or negative; for pumps it starts from the runout flow rather than
    ''' mvarMaxGraphX.
    ''' </summary>
    Private Function GetMaxXAxisValue(ByRef LocalConstants() As Single, Optional ByRef NumConstants As Integer = 0, Optional ByRef RoundValue As Boolean = False) As Single

        GetMaxXAxisValue = mvarMaxGraphX
        Dim ExceedsRawData As Boolean = False

        Select Case mvarFormUsageType

            Case formusageEnum.formusagePump
                GetMaxXAxisValue = CSingle(TXT_RunoutFlowRate.Text, False, False)

                If GetMaxXAxisValue > 0 Then
                    Dim DataMax As Single = Me.MaxRawDataIndependentVar()

                    ' When the raw data reach past the runout flow the axis is stretched to the
                    ' data maximum, and the flag stops the rounding below from cutting that value.
                    If DataMax > GetMaxXAxisValue Then
                        GetMaxXAxisValue = DataMax
                        ExceedsRawData = True
                    End If
                End If

                ' Without a runout flow, a pump curve with more than one constant ends the axis
                ' where the curve reaches zero.
                If GetMaxXAxisValue <= 0 And NumConstants > 1 Then
                    GetMaxXAxisValue = FindPumpCurveZero(LocalConstants, NumConstants)
                End If

                ' Next comes 5 percent above the largest data value, so data up to 200 gives 210;
                ' with no data rows, -1.0E+30 times 1.05 stays negative and the fixed value of 50
                ' is used.
                If GetMaxXAxisValue <= 0 Then GetMaxXAxisValue = Me.MaxRawDataIndependentVar * 1.05
                If GetMaxXAxisValue <= 0 Then GetMaxXAxisValue = 50

            Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve, formusageEnum.formusageHexHeatRate, formusageEnum.formusageReliefValve, formusageEnum.formusageCheckValveDecelData

                If GetMaxXAxisValue <= 0 Then GetMaxXAxisValue = Me.MaxRawDataIndependentVar * 1.05
                If GetMaxXAxisValue <= 0 Then GetMaxXAxisValue = 50

            Case formusageEnum.formusageFluidProperties, formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties

                If GetMaxXAxisValue <= 0 Then GetMaxXAxisValue = Me.MaxRawDataIndependentVar * 1.05
                ' For property curves the last fallback is the maximum temperature box instead of
                ' a fixed number.
                If GetMaxXAxisValue <= 0 Then GetMaxXAxisValue = CSingle(TXT_MaxTemp.Text, False, False)

        End Select

        ' Values below 10000 and values from 10000 up are passed to RoundNumber with a different
        ' third argument; this step is skipped when the axis was stretched to the raw data.
        If RoundValue And ExceedsRawData = False Then
            If GetMaxXAxisValue < 10000 Then
                GetMaxXAxisValue = RoundNumber(GetMaxXAxisValue, 1, 1)
            Else
                GetMaxXAxisValue = RoundNumber(GetMaxXAxisValue, 1, 2)
            End If
        End If

    End Function

    ''' <summary>
    ''' Counts data rows whose first two columns are both filled, after RemoveNonNumericInGrid has
    ''' run on GRD_Data, so the count is taken on the cleaned grid.
    ''' </summary>
    Private Function NumDataRows() As Integer

        Dim j As Integer

        RemoveNonNumericInGrid(GRD_Data, 3, -1, 1)

        With GRD_Data
            NumDataRows = 0
            For j = FirstDataRowOffset + 1 To .Rows - 1
                If Not String.IsNullOrEmpty(.TextMatrix(j, 1)) And Not String.IsNullOrEmpty(.TextMatrix(j, 2)) Then
                    NumDataRows = NumDataRows + 1
                End If
            Next j
        End With

    End Function

    ''' <summary>
    ''' Lists only the columns marked as dependent Y columns, each with its column number as item
    ''' data, and then selects them all.
    ''' </summary>
    Private Sub LoadCurveFitComponents()

        Dim YColNum As Integer

        ' columns that are not independent variables

        With LST_CurveFitComponents
            .BindStart()
            For YColNum = 1 To NumDataCols
                If ColDependantType(YColNum) = colDependantTypeEnum.colDependantY Then
                    .AFTListAdd(GetColDataTypeStringForCol(YColNum, False), YColNum)
                End If
            Next YColNum
            .BindEnd()
        End With

        ' The select-all handler runs after BindEnd so that it acts on the filled list.
        Call BTN_Select_All_Click(BTN_Select_All, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Reports whether a density table column holds at least one value in a row that also has an
    ''' independent value.
    ''' </summary>
    Private Function IsDensityTableDataValid(ByRef DensityCurve As Integer) As Boolean

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim col As Integer
        Dim j As Integer
        ' Density tables sit in consecutive columns, so DensityCurve is an offset from the first
        ' density-table column; curve 0 is that first column itself.
        col = GetGridColForDataType(colDataTypeEnum.colDataTypeDensityTable) + DensityCurve

        With GRD_Data
            IsDensityTableDataValid = False

            For j = FirstDataRowOffset + 1 To .Rows - 1

                ' Rows without an independent value are skipped, since a density value there
                ' cannot form a point; the loop stops at the first row that holds both.
                If Not String.IsNullOrEmpty(.TextMatrix(j, 1)) Then
                    If Not String.IsNullOrEmpty(.TextMatrix(j, col)) Then
                        IsDensityTableDataValid = True
                        Exit For
                    End If
                End If
            Next j
        End With

    End Function

End Class
