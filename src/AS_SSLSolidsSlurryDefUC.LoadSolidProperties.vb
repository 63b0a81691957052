' Fills the solid-property controls of this slurry definition control from the selected solid and
' lays out the particle size grid. LoadSolidProperties reads the temperature from the simple or
' full temperature box, depending on display mode, and converts it to deg. C. It then refreshes
' either every property group or only the one named by LocalType, setting each unit combo and
' value box. It calls SetupMeshSizeGrid to rebuild the grid before copying mesh points into it.
' InitializeSysPropsForm does one-time setup guarded by Loaded, and fills the settling-slurry
' combos only in settling mode.
Option Compare Text

Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Replaces each density and size unit combo's list with a single entry: the custom display
    ''' name paired with the fixed unit, so the fixed unit always stays selected at index 0.
    ''' </summary>
    Private Sub LoadBayerOverrideUnits()
        Dim DisplayBayerDensityUnit As String, DisplayBayerD50Unit As String

        'Bayer Density Properties
        DisplayBayerDensityUnit = GetCustomDisplayUnit(8, "kg/m3")
        ' Uses unit category 8, the same category that LoadSolidProperties falls back to for
        ' density via PreferredUnits(8).
        With CMB_SolidDensityUnits
            .BindStart()
            .AFTListAdd(DisplayBayerDensityUnit, "kg/m3", GetUnitIndex(8, "kg/m3"))
            .BindEnd()
            .SelectedIndex = 0
        End With

        'Bayer Size Properties
        DisplayBayerD50Unit = GetCustomDisplayUnit(10, "mm")
        With CMB_SolidD50Units
            .BindStart()
            .AFTListAdd(DisplayBayerD50Unit, "mm", GetUnitIndex(10, "mm"))
            .BindEnd()
            .SelectedIndex = 0
        End With

        ' The D85 combo reuses the D50 display name because both sizes share one unit category
        ' (10).
        With CMB_SolidD85Units
            .BindStart()
            .AFTListAdd(DisplayBayerD50Unit, "mm", GetUnitIndex(10, "mm"))
            .BindEnd()
            .SelectedIndex = 0
        End With

    End Sub
    ''' <summary>
    ''' With LocalType at its default of -1, all groups are refreshed; otherwise only the matching
    ''' group is touched and the others keep their current text.
    ''' </summary>
    Private Sub LoadSolidProperties(Optional ByRef LocalType As solidsPropertyEnum = CType(-1, solidsPropertyEnum))

        Dim Ti_K As Single
        Dim UnitsAvailable As Boolean, SolidIndex As Integer
        Dim TempText As String, TempUnits As String


        ' Simple-slurry mode has its own temperature box and unit combo, so the temperature source
        ' depends on the display mode.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            TempText = TXT_SimpleTemperature.Text.Trim
            TempUnits = CMB_SimpleTemperatureUnits.Text
        Else
            TempText = TXT_Temperature.Text.Trim
            TempUnits = CMB_TemperatureUnits.Text
        End If

        ' VB's And is not short-circuiting, so UnitsExist runs even for blank text. When this test
        ' fails, Ti_K keeps its default of 0.
        If Not String.IsNullOrEmpty(TempText) And UnitsExist(TempUnits) Then
            UnitsAvailable = True

            'Perform unit conversion
            Ti_K = ConvertTemperature(CSingle(TempText, False, False), TempUnits, "deg. C")
        Else
            UnitsAvailable = False
        End If

        ' Exits before any field changes when no solid is selected.
        If CMB_SolidName.SelectedIndex < 0 Then Exit Sub
        SolidIndex = CInt(CMB_SolidName.SelectedItem.Value)
        ' A selected value of 0 or less is not treated as a stored solid. On a full refresh the
        ' fields are cleared instead.
        If SolidIndex > 0 Then
            Dim SelectedSolid As Solid = SolidsObj(SolidIndex)

            'Solid Density Properties
            If LocalType = -1 Or LocalType = solidsPropertyEnum.SolidsPropertyDensity Then
                'Update Density Units
                If UnitsExist(SelectedSolid.DensityUnits) Then
                    ' The solid's stored density units are used when recognised; otherwise the
                    ' user's preferred density units are used.
                    Change_ComboBox_ListIndex(CMB_SolidDensityUnits, SelectedSolid.DensityUnits, False, False, False)
                Else
                    Change_ComboBox_ListIndex(CMB_SolidDensityUnits, ParameterData.PreferredUnits(8), False, False, False)
                End If

                'Load Density Value or Setup Temp. Dependent Density Display (scream tip)
                If UnitsAvailable Or SelectedSolid.NumDensityCurveFitConstants = 1 Then
                    ' A single-constant fit is evaluated even without a valid temperature, and
                    ' then Ti_K is passed at its default of 0.
                    Dim TempValue As Single
                    TempValue = SelectedSolid.GetDensityValue(Ti_K)
                    ' Very small, negative or large values switch to scientific notation. For
                    ' example, 12000 shows as "1.2000e+04", while 1.5 shows as "1.5".
                    If TempValue < 0.001 Or TempValue >= 10000 Then
                        TXT_SolidDensity.Text = Format(TempValue, "0.0000e+00")
                    Else
                        TXT_SolidDensity.Text = Format(TempValue, "###0.0####")
                    End If
                Else
                    ' With a multi-constant fit and no usable temperature, no value can be shown,
                    ' so the box is left blank.
                    TXT_SolidDensity.Text = ""
                End If
            End If

            'D50 Properties
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD50 Then
                'Update D50 Units
                If UnitsExist(SelectedSolid.d50d85Units) Then
                    Change_ComboBox_ListIndex(CMB_SolidD50Units, SelectedSolid.d50d85Units, False, False, False)
                    ' D50, D85 and D100 all share d50d85Units. TempD50D85Units is only updated
                    ' when those units are recognised, and otherwise keeps its earlier value,
                    ' which starts as "None".
                    TempD50D85Units = SelectedSolid.d50d85Units
                Else
                    Change_ComboBox_ListIndex(CMB_SolidD50Units, ParameterData.PreferredUnits(10), False, False, False)
                End If

                'Load D50 Value
                If UnitsExist(SelectedSolid.d50d85Units) And SelectedSolid.d50 > 0 Then
                    ' A diameter is shown only when its units are known and the value is positive.
                    ' Zero or negative means the value is blank.
                    TXT_SolidD50.Text = ToSTR(SelectedSolid.d50)
                Else
                    TXT_SolidD50.Text = ""
                End If
            End If

            'D85 Properties
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD85 Then
                'Update D85 Units
                If UnitsExist(SelectedSolid.d50d85Units) Then
                    Change_ComboBox_ListIndex(CMB_SolidD85Units, SelectedSolid.d50d85Units, False, False, False)
                    TempD50D85Units = SelectedSolid.d50d85Units
                Else
                    Change_ComboBox_ListIndex(CMB_SolidD85Units, ParameterData.PreferredUnits(10), False, False, False)
                End If

                'Load D85 Value
                If UnitsExist(SelectedSolid.d50d85Units) And SelectedSolid.d85 > 0 Then
                    TXT_SolidD85.Text = ToSTR(SelectedSolid.d85)
                Else
                    TXT_SolidD85.Text = ""
                End If

            End If

            'D100 Properties

            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD100 Then
                'Update D100 Units
                If UnitsExist(SelectedSolid.d50d85Units) Then
                    Change_ComboBox_ListIndex(CMB_SolidD100Units, SelectedSolid.d50d85Units, False, False, False)
                    ' Same shared-unit rule as the D50 and D85 blocks.
                    TempD50D85Units = SelectedSolid.d50d85Units
                Else
                    Change_ComboBox_ListIndex(CMB_SolidD100Units, ParameterData.PreferredUnits(10), False, False, False)
                End If

                'Load D100 Value
                If UnitsExist(SelectedSolid.d50d85Units) And SelectedSolid.d100 > 0 Then
                    TXT_SolidD100.Text = ToSTR(SelectedSolid.d100)
                Else
                    TXT_SolidD100.Text = ""
                End If

            End If

            'Solid Bulk Modulus Properties
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyBulkModulus Then
                'Update Bulk Modulus Units
                If UnitsExist(SelectedSolid.BulkModulusUnits) Then
                    Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, SelectedSolid.BulkModulusUnits, False, False, False)
                Else
                    ' Bulk modulus falls back to preferred-unit category 12 when the solid's own
                    ' units are not recognised.
                    Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, ParameterData.PreferredUnits(12), False, False, False)
                End If

                'Load Bulk Modulus Value
                If UnitsAvailable Or SelectedSolid.NumBulkModulusCurveFitConstants = 1 Then
                    Dim TempValue As Single
                    TempValue = SelectedSolid.GetBulkModulusValue(Ti_K)
                    If TempValue < 0.001 Or TempValue >= 10000 Then
                        TXT_SolidBulkModulus.Text = Format(TempValue, "0.0000e+00")
                    Else
                        TXT_SolidBulkModulus.Text = Format(TempValue, "###0.0####")
                    End If
                Else
                    TXT_SolidBulkModulus.Text = ""
                End If
            End If

            'Termainal Velocity Parameter
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyVoVs Then
                ' The sign of VoVs picks the parameter kind. A positive value selects Xi, and a
                ' negative value selects K and shows its magnitude; for example, -2.5 shows K with
                ' 2.5. Zero blanks the text and leaves the option buttons as they were.
                If SelectedSolid.VoVs > 0 Then
                    'Xi
                    OPT_TermVelParam_Xi.Checked = True
                    TXT_SolidTermVelParam.Text = ToSTR(SelectedSolid.VoVs)
                ElseIf SelectedSolid.VoVs < 0 Then
                    'K
                    OPT_TermVelParam_K.Checked = True
                    TXT_SolidTermVelParam.Text = ToSTR(Math.Abs(SelectedSolid.VoVs))
                Else
                    'No parameter selected
                    TXT_SolidTermVelParam.Text = ""
                End If
            End If

            ' The text is cleared first, so only the final branch shows a number.
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyMExponent Then
                TXT_SolidM.Text = ""
                ' Values below the special-output flag mark the exponent as user-entered but
                ' unset. The User option is enabled only when the Minimal calculation method is
                ' not chosen.
                If SelectedSolid.MExponent < GetSpecialOutputFlags(0, True) Then
                    OPT_SolidMCalc_User.Checked = True
                    If OPT_SlurryCalcMethod_Minimal.Checked = False Then OPT_SolidMCalc_User.Enabled = True
                ElseIf SelectedSolid.MExponent < -0.5 Then
                    OPT_SolidMCalc_Calculated.Checked = True
                    OPT_SolidMCalc_Calculated.Enabled = True
                Else
                    ' Any value that fails both tests above is shown as a user-entered exponent.
                    OPT_SolidMCalc_User.Checked = True
                    TXT_SolidM.Text = ToSTR(SelectedSolid.MExponent)
                End If
            End If

            'Solid PSD (Mesh Size) Properties
            If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyPSD Then
                ' MeshType -1 stores a Bayer size distribution. The type combo is deselected and
                ' the grid is rebuilt without loading points.
                If SelectedSolid.MeshType = -1 Then
                    'Using a Bayer Size Distribution
                    CMB_SizeMeshType.SelectedIndex = -1
                    SetupMeshSizeGrid()
                Else
                    ' The combo is positioned on the stored mesh type before the grid is rebuilt,
                    ' because SetupMeshSizeGrid chooses its layout from that selection.
                    CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(SelectedSolid.MeshType)
                    SetupMeshSizeGrid()
                    For I As Integer = 1 To SelectedSolid.NumMeshPoints
                        If SelectedSolid.MeshPct(I) >= 0 Then
                            GRD_MeshData.TextMatrix(I, 1) = SelectedSolid.MeshSize(I)
                            GRD_MeshData.TextMatrix(I, 2) = SelectedSolid.MeshPct(I)
                        End If
                    Next
                End If
            End If

        Else
            If LocalType = -1 Then ClearSolidProperties()
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds the mesh grid from scratch for the selected size type. Tyler gets a fixed set of
    ''' mesh rows, while Bayer and Custom get numbered rows with different column headings.
    ''' </summary>
    Private Sub SetupMeshSizeGrid(Optional ByVal ClearData As Boolean = True)
        With GRD_MeshData
            .Clear()

            ' The Tyler layout starts with only the header row and appends seven rows, each
            ' holding a mesh label and its micron size, so column 2 is left for the user's
            ' percentages.
            If CMB_SizeMeshType.SelectedValue = CMB_SizeMeshType.AFTListGetIndex(1) Then 'Tyler

                .Rows = 1
                .Cols = 3
                .RowHeight(0) = 30
                .AddItem("+20" & vbTab & "841")
                .AddItem("+35" & vbTab & "500")
                .AddItem("+60" & vbTab & "250")
                .AddItem("+100" & vbTab & "149")
                .AddItem("+200" & vbTab & "74")
                .AddItem("+325" & vbTab & "44")
                .AddItem("+19 Micron" & vbTab & "19")

                .TextMatrix(0, 0) = "Tyler" & vbCrLf & "Mesh Size"
                .TextMatrix(0, 1) = "Size" & vbCrLf & "(Micron)"
                .TextMatrix(0, 2) = "% Retained" & vbCrLf & "On Mesh"
                ' Each column is auto-sized after its header text is set, so the two-line headings
                ' determine the width.
                GRD_MeshData.AutoSizeCol(0)
                .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                GRD_MeshData.AutoSizeCol(1)
                .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter


                GRD_MeshData.AutoSizeCol(2)
                .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            ElseIf CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(0) Then  'Bayer

                .Cols = 3
                ' Bayer rows come from SetGridMaxRows rather than a fixed list, and each data row
                ' is labelled with its 1-based number in column 0.
                SetGridMaxRows(GRD_MeshData, 1)
                .RowHeight(0) = 30
                .TextMatrix(0, 0) = ""
                .TextMatrix(0, 1) = "Particle Size" & vbCrLf & "(Micron)"
                .TextMatrix(0, 2) = "% Retained" & vbCrLf & "On Mesh"

                For I As Integer = 1 To .Rows - 1
                    .TextMatrix(I, 0) = ToSTR(I)
                Next I

                GRD_MeshData.AutoSizeCol(0)
                .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                GRD_MeshData.AutoSizeCol(1)
                .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter


                GRD_MeshData.AutoSizeCol(2)
                .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter


            ElseIf CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(2) Then  'Custom

                .Cols = 3
                SetGridMaxRows(GRD_MeshData, 1)
                .RowHeight(0) = 30
                .TextMatrix(0, 0) = ""
                .TextMatrix(0, 1) = "Mean Particle Size" & vbCrLf & "(Micron)"
                ' Custom bands take fractions in decimal form rather than percentages.
                .TextMatrix(0, 2) = "Solid Fraction in Band" & vbCrLf & "(Decimal)"

                ' Numbers rows 1 to Rows-1, matching the point indices used when mesh data is
                ' loaded.
                For I As Integer = 1 To .Rows - 1
                    .TextMatrix(I, 0) = ToSTR(I)
                Next I

                GRD_MeshData.AutoSizeCol(0)
                .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                GRD_MeshData.AutoSizeCol(1)
                .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter


                GRD_MeshData.AutoSizeCol(2)
                .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            End If
        End With
    End Sub
    ''' <summary>
    ''' Prepares the form only once per instance. Calling it again after Loaded is set does nothing.
    ''' </summary>
    Private Sub InitializeSysPropsForm()
        Dim mode As slurrymodeEnum

        ' In EXE mode any error skips to the next statement, so setup continues past failing steps
        ' and still reaches Loaded = True.
        If EXE_Mode Then On Error Resume Next

        If Loaded Then Exit Sub

        LoadFlag = True
        ChempakInitializedFlag = False
        Cancelled = False
        HeatTransferPropertiesChanged = False

        'Create the RawDataSet object for this
        'form instance
        mvarLocalSlurryMRawData = New RawDataSet
        mvarLocalRheologicalData = New RawDataSet
        mvarLocalPAmbientTable = New RawDataSet

        mode = SlurryMode()

        ' The Basic and Advanced slurry-type options appear only in settling mode, checked to
        ' match the system's slurry type.
        If mode = slurrymodeEnum.slurrymodeSettling Then
            'Initialize option buttons
            OPT_SlurryType_Basic.Visible = True
            OPT_SlurryType_Advanced.Visible = True
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved Then
                OPT_SlurryType_Advanced.Checked = True
            Else
                OPT_SlurryType_Basic.Checked = True
            End If
        Else
            OPT_SlurryType_Basic.Visible = False
            OPT_SlurryType_Advanced.Visible = False
        End If

        ArrangeForm()

        SetupDemoChempakFluids()

        OPT_Fittings_EqLen.Checked = True

        ' The available-fluids list is sorted ascending on its first column.
        lvwColumnSorter.SortColumn = 0
        lvwColumnSorter.Order = SortOrder.Ascending
        LVW_AvailableFluids.Sort()

        ' Starting value for the shared size units until a solid with recognised units is loaded.
        TempD50D85Units = "None"

        LocalSlurryMRawDataUsed = 0

        ' The combos are filled before PlaceSlurryControls positions the settling-slurry controls.
        If IsSettlingSlurryMode() Then
            'Load Combo Boxes and put appropriate controls in place
            FillSolidsCombo()
            FillConcTypeCombo()
            FillVsmCalcMethodCombo()
            FillPSDTypeCombo()
            PlaceSlurryControls()
        End If

        ' Set last, so the guard above only takes effect after a full pass.
        Loaded = True

    End Sub

End Class
