' Keeps a local, 1-based list of pump or compressor configurations for the curve fit form, shows
' that list as a tree grouped by speed, and fills the constants grid from the current curve fits.
' AddPumpConfig copies one of the junction's configurations into mvarPumpConfig and grows the
' parallel arrays mvarOriginalConfigIndex and mvarConfigRawData by one slot, so all three share
' the same index. BuildConfigTree walks mvarPumpConfig to rebuild TVW_PumpConfigs and then calls
' HighlightCurrentConfig. HighlightCurrentConfig finds a node by rebuilding the same text that
' BuildConfigTree gave it, so the two text formats must be changed together. ClearPumpConfig and
' DisplayConstants both work on the shared ColCurveFitConstants per-column fit state.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Designer
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unit picker for the impeller diameter; ClearPumpConfig resets it to the preferred unit
    ''' whenever the form is not in compressor-map mode.
    ''' </summary>
    Public WithEvents CMB_ImpellerDiaUnits As AFTUnitComboBox

    ''' <summary>
    ''' Entry boxes for the configuration being edited. ClearPumpConfig blanks diameter and RPM for
    ''' pumps, and corrected speed and IGV angle for compressor maps, choosing the set by
    ''' PumpCompType.
    ''' </summary>
    Public WithEvents CMB_ImpellerDia As AFTComboBox
    Public WithEvents CMB_RPM As AFTComboBox
    Public WithEvents CMB_IGV_Angle As AFTComboBox
    Public WithEvents CMB_CorrectedSpeed As AFTComboBox

    ' COMPRESSOR MAP ENTRY
    Public WithEvents TXT_CompressorMap_ConfigName As TextBox
    ''' <summary>
    ''' Caption next to the compressor-map speed box; ClearPumpConfig changes its text according to
    ''' FlowType and leaves it as it was for any other FlowType.
    ''' </summary>
    Public WithEvents LBL_CompressoreMap_Speed As Label

    ''' <summary>
    ''' Appends a copy of the junction's configuration ConfigNum, and its raw curve data if there is
    ''' any, as the new last local configuration. With EXE_Mode set, any error is skipped and the
    ''' method carries on with the next statement; otherwise errors reach the caller.
    ''' </summary>
    Friend Sub AddPumpConfig(ByRef FormJctObj As JunctionCommon, ByRef ConfigNum As Integer, ByVal LocalCallingForm As Pump_Form)

        If EXE_Mode = True Then On Error Resume Next

        ' The count is also the new upper bound of every per-config array, because slot 0 is never
        ' used.
        mvarNumPumpConfigs = mvarNumPumpConfigs + 1

        ReDim Preserve mvarPumpConfig(mvarNumPumpConfigs)
        ' A new object is created here, and the junction's configuration is serialized to text and
        ' parsed into it. The local entry therefore holds its own PumpConfig instance rather than
        ' the junction's object.
        mvarPumpConfig(mvarNumPumpConfigs) = New PumpConfig

        'NOW NEED TO COPY THE CONFIG BACK TO LOCAL VERSION

        Dim ConfigData As String = FormJctObj.JPump.PumpConfig(ConfigNum).BuildData(9999)

        Dim dummyLng As Integer = 2
        Dim dummyStr As Integer = 0
        ' The parsed copy lands in the slot just added. Slot 0 of each
        ' array is never filled, so configs are numbered from 1.
        mvarPumpConfig(mvarNumPumpConfigs).ParseData(ConfigData, dummyLng, dummyStr, FormJctObj.JPump.JctTypeVerNum, 0)

        ' Both parallel arrays are grown to the same upper bound as mvarPumpConfig, which keeps
        ' one index valid across all three.
        ReDim Preserve mvarOriginalConfigIndex(mvarNumPumpConfigs)
        ReDim Preserve mvarConfigRawData(mvarNumPumpConfigs)
        mvarConfigRawData(mvarNumPumpConfigs) = New RawDataSet

        ' The group count is set before parsing, so the data set already has its three Y groups
        ' when ParseDataSetData fills it.
        mvarConfigRawData(mvarNumPumpConfigs).ResetNumYGroups(3)

        Dim TempObjIndex As Integer
        Dim UserObjIndex As Integer
        ' Keeps the position in the junction's list that this copy came from, stored under the
        ' copy's own local index.
        mvarOriginalConfigIndex(mvarNumPumpConfigs) = ConfigNum
        ' ConfigData is reused: here it is passed ByRef to receive the raw data text, replacing
        ' the serialized config text built above.
        LocalCallingForm.GetRawDataString(ConfigNum, ConfigData, TempObjIndex, UserObjIndex)

        ' In VB an empty string equals vbNullString. A configuration with no raw data therefore
        ' keeps an empty RawDataSet that has only its three Y groups.
        If ConfigData <> vbNullString Then

            Dim dummyLng2 As Integer = 1
            With mvarConfigRawData(mvarNumPumpConfigs)
                .ParseDataSetData(ConfigData, dummyLng2, True)
                .TempObjIndex = TempObjIndex

                ' Links the raw data to this junction in the scenario that is current at the time
                ' of the call.
                .AddRefObj(FormJctObj.JctIndex, ComponentData.ScenarioMgr.CurrentNumber, 1)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch. It creates a root node for the pump, then one speed node per
    ''' group, and for pumps one child per configuration. Each node's Tag holds the 1-based config
    ''' index, or 0 for nodes that select no configuration. Example: configs 1 = 1800 RPM dia 10, 2
    ''' = 3600 RPM dia 8, 3 = 1800 RPM unspecified dia. This gives "1800 RPM" with children "10
    ''' &lt;unit&gt;" (Tag 1) and "Unspecified Dia. 1" (Tag 3), then "3600 RPM" with child "8
    ''' &lt;unit&gt;" (Tag 2).
    ''' </summary>
    Private Sub BuildConfigTree()

        If EXE_Mode = True Then On Error Resume Next

        Cursor.Current = Cursors.WaitCursor

        TVW_PumpConfigs.Nodes.Clear()

        Dim node1 As System.Windows.Forms.TreeNode
        node1 = TVW_PumpConfigs.Nodes.Add(mvarPumpName, mvarPumpName)
        node1.Tag = 0

        ' With no configurations, only the root remains, and the expand and highlight steps are
        ' skipped.
        If mvarNumPumpConfigs = 0 Then GoTo ExitSub

        Dim ConfigTest() As Boolean
        ReDim ConfigTest(mvarNumPumpConfigs)

        Dim TempRPM As Single
        Dim i As Integer
        For i = 1 To mvarNumPumpConfigs

            ConfigTest(i) = False

        Next i


        Dim NumTested As Integer = 0
        Dim TestCount As Integer = 0

        Dim ImpString As String

        Dim RPMString As String
        Dim ImpNum As Integer
        Dim k As Integer

        Dim ImpellerConfigString As String


        'LOOP THROUGH ALL PUMP CONFIGURATIONS LOOKING FOR UNIQUE RPMs
        Do While NumTested < mvarNumPumpConfigs

            ' TestCount scans forward one config per pass. Configs already placed by an earlier
            ' inner loop are passed over without raising NumTested.
            TestCount = TestCount + 1

            ' Stops the scan once every index has been visited, even if NumTested has not reached
            ' the count.
            If TestCount > mvarNumPumpConfigs Then Exit Do

            If ConfigTest(TestCount) = True Then
                'ALREADY HAVE CONFIG INFO FOR THIS CONFIG
            Else

                ' In compressor-map mode each configuration gets its own speed node with no
                ' children. That node's Tag is the config index, so clicking the speed node
                ' selects the configuration.
                If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                    With mvarPumpConfig(TestCount)

                        If .RPM < 0 Then
                            RPMString = "Unspecified Speed"
                        Else
                            Select Case .CompressorMapType
                                Case CompressorMapTypeEnum.TYPE_NONDIMENSIONAL
                                    RPMString = .RPM & " Non-dimensional Speed"
                                Case CompressorMapTypeEnum.TYPE_CORRECTED
                                    RPMString = .RPM & " Corrected Speed"
                                ' A map type other than these two leaves RPMString with the text
                                ' from the previous pass.
                                Case Else
                            End Select
                        End If

                        TempRPM = .RPM

                        Dim RPMNode As TreeNode = CommonControls.AddNodeToTreeView(TVW_PumpConfigs, mvarPumpName, RPMString, RPMString, -1, Nothing)
                        RPMNode.Tag = TestCount
                        ConfigTest(TestCount) = True
                        NumTested = NumTested + 1

                    End With
                Else
                    'KEEP LOOPING UNTIL FIND CONFIG WITH CURRENT RPM SETTING
                    With mvarPumpConfig(TestCount)

                        If .RPM < 0 Then
                            RPMString = "Unspecified RPM"
                        Else
                            RPMString = .RPM & " RPM"
                        End If


                        TempRPM = .RPM

                        'LOOP THROUGH FINDING ALL PUMPS WITH SAME RPM, BUT DIFFERENT IMPELLER SIZES
                        ' HAVE NODE FOR RPM FOR THIS CONFIG
                        Dim RPMNode As TreeNode = CommonControls.AddNodeToTreeView(TVW_PumpConfigs, mvarPumpName, RPMString, RPMString, -1, Nothing)
                        ' For pumps the speed node only groups its children; Tag 0 means clicking
                        ' it selects no configuration.
                        RPMNode.Tag = 0

                        ' ImpNum counts unspecified diameters under this speed. A first
                        ' unspecified diameter takes number 1 here, so a later one becomes
                        ' "Unspecified Dia. 2". If the first diameter is specified, a later
                        ' unspecified one becomes "Unspecified Dia. 1".
                        If .ImpellerDia < 0 Or .ImpellerDiaUnits = "None" Then
                            ImpString = "Unspecified Dia"
                            ImpNum = 1
                        Else
                            ImpString = .ImpellerDia & " " & GetCustomDisplayUnit(10, .ImpellerDiaUnits.Trim)
                            ImpNum = 0
                        End If

                        ImpellerConfigString = RPMString & " " & ImpString

                        ' The child's key is the speed text plus the diameter text.
                        ' HighlightCurrentConfig rebuilds this same combined text to find the
                        ' node.
                        Dim ImpellerNode As TreeNode = CommonControls.AddNodeToTreeView(TVW_PumpConfigs, RPMString, ImpellerConfigString, ImpString, -1, Nothing)
                        ImpellerNode.Tag = TestCount

                        ConfigTest(TestCount) = True
                        NumTested = NumTested + 1

                        'LOOP THROUGH FINDING ALL CONFIGS WITH SAME RPM AND IMPELLER SIZE
                        For k = TestCount + 1 To mvarNumPumpConfigs

                            ' Grouping uses exact equality of the Single RPM values, so speeds
                            ' that differ by any fraction go into separate groups. Only configs
                            ' with higher indexes are checked, since lower ones have already been
                            ' placed.
                            If mvarPumpConfig(k).RPM = TempRPM And ConfigTest(k) = False Then

                                With mvarPumpConfig(k)

                                    If .ImpellerDia < 0 Or .ImpellerDiaUnits = "None" Then
                                        ImpNum = ImpNum + 1
                                        ImpString = "Unspecified Dia. " & ImpNum
                                    Else
                                        ImpString = .ImpellerDia & " " & GetCustomDisplayUnit(10, .ImpellerDiaUnits.Trim)
                                    End If
                                    ImpellerConfigString = RPMString & " " & ImpString

                                    Dim SubImpellerNode As TreeNode = CommonControls.AddNodeToTreeView(TVW_PumpConfigs, RPMString, ImpellerConfigString, ImpString, -1, Nothing)
                                    SubImpellerNode.Tag = k

                                    ConfigTest(k) = True
                                    NumTested = NumTested + 1

                                End With
                            End If
                        Next k
                    End With
                End If
            End If
        Loop

        ' Expansion comes before highlighting, so the selected node is already visible.
        ExpandEntireTree(True, TVW_PumpConfigs)

        'ONLY select CONFIG if a new one has been chosen by the user (which implies that EXPAND has already been set)
        HighlightCurrentConfig(False)

ExitSub:

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Selects the tree node for mvarCurrentConfig by rebuilding the text key BuildConfigTree
    ''' assigned to it. When SelectConfig is True, it also runs the tree click handler as if the
    ''' user had clicked that node.
    ''' </summary>
    Friend Sub HighlightCurrentConfig(Optional ByRef SelectConfig As Boolean = False)

        If EXE_Mode = True Then On Error Resume Next

        Dim ConfigTxt As String

        ' Index 0 means no current configuration. Together with the next check, this limits
        ' lookups to 1 through NumConfigs.
        If mvarCurrentConfig = 0 Then Exit Sub
        If mvarCurrentConfig > NumConfigs Then Exit Sub

        ' Compressor-map nodes are keyed by speed text only. Pump nodes are keyed by speed plus
        ' diameter, matching ImpellerConfigString in BuildConfigTree.
        If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then

            With mvarPumpConfig(mvarCurrentConfig)

                If .RPM < 0 Then
                    ConfigTxt = "Unspecified Speed"
                Else
                    If .CompressorMapType = CompressorMapTypeEnum.TYPE_NONDIMENSIONAL Then
                        ConfigTxt = .RPM & " Non-dimensional Speed"
                    ElseIf .CompressorMapType = CompressorMapTypeEnum.TYPE_CORRECTED Then
                        ConfigTxt = .RPM & " Corrected Speed"
                    Else
                    End If
                End If

            End With
        Else

            With mvarPumpConfig(mvarCurrentConfig)

                If .RPM < 0 Then
                    ConfigTxt = "Unspecified RPM"
                Else
                    ConfigTxt = .RPM & " RPM"
                End If

                If .ImpellerDia < 0 Or .ImpellerDiaUnits = "None" Then
                    ConfigTxt = ConfigTxt & " Unspecified Dia"
                Else
                    ConfigTxt = ConfigTxt & " " & .ImpellerDia & " " & GetCustomDisplayUnit(10, .ImpellerDiaUnits.Trim)
                End If

            End With
        End If

        ' Find with True searches every level of the tree and matches on the node key (Name), not
        ' on the displayed text. Only the first match is used.
        Dim NodeArray() As TreeNode = TVW_PumpConfigs.Nodes.Find(ConfigTxt, True)

        If NodeArray.Length > 0 Then

            TVW_PumpConfigs.SelectedNode = NodeArray(0)

            'SimulateClick
            If SelectConfig = True Then

                TVW_PumpConfigs_ClickEvent(TVW_PumpConfigs, New EventArgs)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the configuration entry area to blanks and defaults. It also clears the fit state of
    ''' every Y column, empties the data grid and marks the config data status as none.
    ''' </summary>
    Private Sub ClearPumpConfig()

        If EXE_Mode = True Then On Error Resume Next

        Dim i As Integer
        Dim j As Integer

        i = 3

        If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then

            TXT_CompressorMap_ConfigName.Text = ""

            CMB_CorrectedSpeed.Text = ""

            Select Case FlowType
                Case 6
                    LBL_CompressoreMap_Speed.Text = "Non-dimensional Speed:"
                Case 5
                    LBL_CompressoreMap_Speed.Text = "Corrected Speed:"
                Case Else
            End Select

            CMB_IGV_Angle.Text = ""

        Else

            TXT_ConfigName.Text = ""

            CMB_RPM.Text = ""
            CMB_ImpellerDia.Text = ""

            i = Change_ComboBox_ListIndex(CMB_ImpellerDiaUnits, ComponentData.ParameterData.PreferredUnits(10), False, False, False)

        End If

        'SELECT 3-KNOT CURVE AS DEFAULT
        If CMB_CurveOrder.Items.Count >= 3 Then
            ' Index 2 is the third entry; the count check avoids setting an index the list does
            ' not have.
            CMB_CurveOrder.SelectedIndex = 2
        End If

        ' The loop runs from column 0 to NumDataCols inclusive, covering every slot in the
        ' per-column arrays.
        For j = 0 To NumDataCols
            If ColDependantType(j) = colDependantTypeEnum.colDependantY Then
                ColCurveFitConstants(j).NumConstants = 0
                ColCurveFitConstants(j).CurveFitType = curvefittypeEnums.curvefittypePolynomial
                ' ReDim without Preserve discards the old constants and leaves five zeroed slots,
                ' indexes 0 to 4.
                ReDim ColCurveFitConstants(j).ConstVal(4)
            End If
        Next j

        ClearGrid(EditGridEnum.editgridData)

        PumpConfigDataStatus = ConfigStatus.statusNONE

    End Sub


    ''' <summary>
    ''' Fills GRD_Constants with one heading row per fitted quantity, followed by its constants
    ''' labelled a, b, c and so on. RowData encodes each row: minus the column data type for
    ''' headings, 0 for "None", and column*100 + constant index for constant rows. For example,
    ''' constant c of column 2 is stored as 202. It finishes by picking a default curve order.
    ''' </summary>
    Private Sub DisplayConstants()

        If EXE_Mode = True Then On Error Resume Next

        'NO POINT TRYING TO DISPLAY CONSTANTS IF CURVE FIT TYPE IS XY!!!
        If getCurveType() = curvefittypeEnums.curvefittypeXYInterpolation Then Exit Sub

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim newline As Boolean

        ' The grid is reduced to a single row with no fixed rows. Row 0 is then reused as the
        ' first heading instead of a fixed header.
        With GRD_Constants

            .Rows = 1
            .FixedRows = 0
            .Cols = 2

            .Clear()

            Select Case mvarFormUsageType

                Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve, formusageEnum.formusageHexHeatRate, formusageEnum.formusageReliefValve, formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageCheckValveDecelData, formusageEnum.formusageNSLHerschelBulkley
                    .TextMatrix(0, 1) = "CONSTANTS"

                    For i = 1 To NumDataCols
                        If ColDependantType(i) = colDependantTypeEnum.colDependantY Then

                            j = ColDataType(i)
                            .RowData(0) = -j

                            SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                            ' "None" appears when the column has no constants or no data in its
                            ' first position.
                            If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                                .AddItem(vbTab & "None")
                                .RowData(.Rows - 1) = 0
                                .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                            Else
                                For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                                    ' The letter is chosen by offset from "a", so constant index 0
                                    ' gives a and 2 gives c.
                                    .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                                    ' Decoding i*100 + j back into column and constant only works
                                    ' while each column has fewer than 100 constants.
                                    .RowData(.Rows - 1) = i * 100 + j
                                Next j
                            End If
                        End If
                    Next i

                Case formusageEnum.formusagePump

                    Select Case PumpCompType

                        Case pumpcomptypeEnum.pumpcomptypePump
                            .TextMatrix(0, 1) = "PUMP CURVE"

                        Case pumpcomptypeEnum.pumpcomptypeCompressor
                            .TextMatrix(0, 1) = "COMPRESSOR CURVE"

                        Case pumpcomptypeEnum.pumpcomptypeCompressorMap
                            .TextMatrix(0, 1) = "COMPRESSOR MAP"

                        Case pumpcomptypeEnum.pumpcomptypeFan
                            .TextMatrix(0, 1) = "FAN CURVE"

                        Case pumpcomptypeEnum.pumpcomptypePAT
                            .TextMatrix(0, 1) = "PAT CURVE"

                        Case Else
                    End Select

                    ' In pump mode, head always takes row 0 under the curve-type title. Pressure
                    ' is added only if its column is a Y column, while efficiency is always added.
                    j = colDataTypeEnum.colHead

                    i = GetGridColForDataType(j)
                    .RowData(0) = -j

                    ' The shading is applied right after the heading row is written, while that
                    ' heading is still the grid's last row.
                    SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                    If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                        .AddItem(vbTab & "None")
                        .RowData(.Rows - 1) = 0
                        .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                    Else
                        For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                            .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                            .RowData(.Rows - 1) = i * 100 + j
                        Next j
                    End If

                    j = colDataTypeEnum.colPressure
                    i = GetGridColForDataType(j)

                    If ColDependantType(i) = colDependantTypeEnum.colDependantY Then
                        .AddItem(vbTab & CommonStrings.ToUpperAFT(PressureParameterText(PressureType, 0, 1, True)))

                        .RowData(.Rows - 1) = -j

                        SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                        If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                            .AddItem(vbTab & "None")
                            .RowData(.Rows - 1) = 0
                            .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                        Else
                            For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                                .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                                .RowData(.Rows - 1) = i * 100 + j
                            Next j
                        End If
                    End If

                    .AddItem(vbTab & CommonStrings.ToUpperAFT(EfficiencyParameterText(PowerType, 0)))

                    j = colDataTypeEnum.colEff
                    i = GetGridColForDataType(j)
                    .RowData(.Rows - 1) = -j

                    SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                    If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                        .AddItem(vbTab & "None")
                        .RowData(.Rows - 1) = 0
                        .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                    Else
                        For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                            .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                            .RowData(.Rows - 1) = i * 100 + j
                        Next j
                    End If

                    .AutoSizeCol(1)

                Case formusageEnum.formusageFluidProperties

                    ' newline marks that row 0 has not been used yet. The first polynomial
                    ' property writes its heading there, and later ones append new heading rows.
                    newline = True
                    For i = 1 To NumDataCols
                        ' A negative index means the column is not tied to a property, so it is
                        ' left out. Properties that are not polynomial are also skipped.
                        If ColPropertyObjIndex(i) >= 0 Then
                            If mvarFluidObj.PhysicalPropertyIsPolynomial(ColPropertyObjIndex(i)) Then
                                j = ColDataType(i)
                                If newline = True Then
                                    .TextMatrix(0, 1) = GetColDataTypeStringForCol(i, True)
                                    .RowData(0) = -j
                                    newline = False
                                Else
                                    .AddItem(vbTab & GetColDataTypeStringForCol(i, True))
                                    .RowData(.Rows - 1) = -j
                                End If

                                SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                                If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                                    .AddItem(vbTab & "None")
                                    .RowData(.Rows - 1) = 0
                                    .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                                Else
                                    For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                                        .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                                        .RowData(.Rows - 1) = i * 100 + j
                                    Next j
                                End If

                            End If
                        End If
                    Next i

                Case formusageEnum.formusagePipeProperties

                    newline = True
                    For i = 1 To NumDataCols
                        If ColPropertyObjIndex(i) >= 0 Then
                            If mvarMaterialObj.PhysicalPropertyIsPolynomial(ColPropertyObjIndex(i)) Then
                                j = ColDataType(i)
                                If newline = True Then
                                    .TextMatrix(0, 1) = GetColDataTypeStringForCol(i, True)
                                    .RowData(0) = -j
                                    newline = False
                                Else
                                    .AddItem(vbTab & GetColDataTypeStringForCol(i, True))
                                    .RowData(.Rows - 1) = -j
                                End If

                                SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                                If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                                    .AddItem(vbTab & "None")
                                    .RowData(.Rows - 1) = 0
                                    .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                                Else
                                    For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                                        .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                                        .RowData(.Rows - 1) = i * 100 + j
                                    Next j
                                End If

                            End If
                        End If
                    Next i

                ' In this mode the grid is left with only its single empty row.
                Case formusageEnum.formusageInsulationProperties
                    'NO CURVE FIT DATA REQUIRED

                Case formusageEnum.formusageSolidProperties

                    newline = True
                    For i = 1 To NumDataCols
                        If ColPropertyObjIndex(i) >= 0 Then
                            If mvarSolidObj.PhysicalPropertyIsPolynomial(ColPropertyObjIndex(i)) Then
                                j = ColDataType(i)
                                If newline = True Then
                                    .TextMatrix(0, 1) = GetColDataTypeStringForCol(i, True)
                                    .RowData(0) = -j
                                    newline = False
                                Else
                                    .AddItem(vbTab & GetColDataTypeStringForCol(i, True))
                                    .RowData(.Rows - 1) = -j
                                End If

                                SetGridCellColor(GRD_Constants, System.Drawing.SystemColors.ButtonFace, .Rows - 1, .Cols - 1)

                                If ColCurveFitConstants(i).NumConstants = 0 Or Not (DataExistsForColumn(i, 0)) Then
                                    .AddItem(vbTab & "None")
                                    .RowData(.Rows - 1) = 0
                                    .Cell(CellPropertySettings.flexcpAlignment, .Rows - 1, 1) = AlignmentSettings.flexAlignRightBottom
                                Else
                                    For j = 0 To ColCurveFitConstants(i).NumConstants - 1
                                        .AddItem(Convert.ToChar(Asc("a") + j) & vbTab & ColCurveFitConstants(i).ConstVal(j))
                                        .RowData(.Rows - 1) = i * 100 + j
                                    Next j
                                End If

                            End If
                        End If
                    Next i
                Case Else
            End Select

            .ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 20
            .AutoSize(1, 1)

            '   SELECT THIRD KNOT CURVE (FLOW VS. HEAD) AS DEFAULT
            i = 2
            For j = 0 To ColCurveFitConstants(2).NumConstants - 1
                If ColCurveFitConstants(2).ConstVal(j) <> 0 Then i = j
            Next j
            CMB_CurveOrder.AFTListSetSelectedItem(i, True)

        End With

    End Sub
End Class
