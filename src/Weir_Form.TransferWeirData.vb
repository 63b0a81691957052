' Copies a weir junction's settings from this form's controls into FormJctObj.JWeir, and handles
' the form's icon-size, tab, list and grid-editing events. Transfer_Weir_Data runs the shared
' junction transfer first and then reads each weir field. An empty text box becomes a zero value
' with "None" units. The area and transient tables come from grids whose three-column layout is
' set by LoadAreaGridHeaders and LoadTransientGridHeaders. Those grids keep a numbered column 0
' that the BeforeEdit handlers lock, while the key and validate handlers steer and check entry in
' the editable columns; Option Compare Text makes string tests here, such as the "None" label
' checks, case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraRichEdit
Imports C1.Win.C1FlexGrid
Imports EGIS.ShapeFileLib
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Services
Imports DevExpress.Spreadsheet.Charts
Imports DevExpress.XtraCharts
Imports DevExpress.XtraSpreadsheet.Model
Imports Impulse

Partial Friend Class Weir_Form
	Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

#Region "Interface Implementations "

    ''' <summary>
    ''' Writes every weir field from the controls into FormJctObj.JWeir, replacing what the object
    ''' held; ChangeTag is only passed on to XferCommonJctData. The sections run in a fixed order
    ''' because later ones read values set earlier: the transient units use SurfacePressureUnits,
    ''' and the event block uses AbsoluteTime.
    ''' </summary>
    Private Sub Transfer_Weir_Data(ChangeTag As Boolean)
        ' When EXE_Mode is true, a failing statement is skipped and the transfer carries on with
        ' the next one, so that property keeps its previous value; otherwise the error goes to the
        ' caller.
        If EXE_Mode Then On Error Resume Next
        Dim iTransientIndex As Integer
        Dim sUnsteadyHeadUnits As String
        Dim sJctTypeData As String
        ' Shared junction fields go through the iCommonJunctionForm interface before any
        ' weir-specific field is written.
        XferCommonJctData(CType(Me, iCommonJunctionForm), ChangeTag)

        '**********************Transfer specification data from form to object***********************


        With FormJctObj.JWeir
            'if upstream and downstream elevations + no area less defined then turn off this check. Bug #33238.
            If LBL_ConnectedPipe_Upstream.Text = "None" And OPT_DownstreamArea_Infinite.Checked = True Then
                'don't worry about connected pipes if upstream and downstream areas are infinite
            ElseIf LBL_ConnectedPipe_Upstream.Text = "None" Or LBL_ConnectedPipe_Downstream.Text = "None" And OPT_DownstreamArea_Infinite.Checked = 0 Then
                'still need custom junction
            ElseIf OPT_DownstreamArea_Infinite.Checked = True Then
                ' Because And binds tighter than Or, the branch above reads as upstream "None" Or
                ' (downstream "None" And not infinite). This call is therefore reached only when
                ' the upstream label is not "None" and the infinite downstream option is checked.
                ' For example, upstream "None" with infinite checked stops at the first branch and
                ' makes no call.
                FormJctObj.SetConnectedPipes(True, False)
            End If

            ' The weir type must be set before the Select below, which chooses the discharge
            ' coefficient from it.
            .WeirType = CMB_WeirType.AFTListSelectedValue

            Select Case .WeirType
                ' Only these three types overwrite DischargeCoeff; any other WeirType keeps the
                ' coefficient already on the object.
                Case WeirTypeEnum.RectangularSharp : .DischargeCoeff = 3.33
                Case WeirTypeEnum.VNotchSharp : .DischargeCoeff = 0.58
                Case WeirTypeEnum.Cipolletti : .DischargeCoeff = 3.367
            End Select

            ' Each single-value field follows one rule: non-empty text stores the combo's units
            ' and the parsed number, and empty text stores 0 with units "None". For example, a
            ' blank surface pressure box gives SurfacePressure = 0 and SurfacePressureUnits =
            ' "None", which the transient unit step tests later.
            If Not CommonStrings.EmptyString(TXT_SurfacePressure.Text) Then
                .SurfacePressureUnits = CMB_SurfacePressureUnits.Text
                .SurfacePressure = CommonNumbers.CSingle(TXT_SurfacePressure.Text)
            Else
                .SurfacePressure = 0.0#
                .SurfacePressureUnits = "None"
            End If

            If Not CommonStrings.EmptyString(TXT_NotchElevation.Text) Then
                .NotchElevationUnits = CMB_NotchElevation.Text
                .NotchElevation = CommonNumbers.CSingle(TXT_NotchElevation.Text)
            Else
                .NotchElevation = 0.0#
                .NotchElevationUnits = "None"
            End If

            If Not CommonStrings.EmptyString(TXT_NotchWidth.Text) Then
                .NotchWidthUnits = CMB_NotchWidthUnits.Text
                .NotchWidth = CommonNumbers.CSingle(TXT_NotchWidth.Text)
            Else
                .NotchWidth = 0.0#
                .NotchWidthUnits = "None"
            End If

            If Not CommonStrings.EmptyString(TXT_ChannelWidth.Text) Then
                .ChannelWidthUnits = CMB_ChannelWidthUnits.Text
                .ChannelWidth = CommonNumbers.CSingle(TXT_ChannelWidth.Text)
            Else
                .ChannelWidth = 0.0#
                .ChannelWidthUnits = "None"
            End If

            ' Taken straight from the combo's selected value, with no empty check.
            .NumContractions = CMB_NumContractions.AFTListSelectedValue

            If Not CommonStrings.EmptyString(TXT_UpstreamBottomElevation.Text) Then
                .UpstreamBottomElevationUnits = CMB_UpstreamBottomElevation.Text
                .UpstreamBottomElevation = CommonNumbers.CSingle(TXT_UpstreamBottomElevation.Text)
            Else
                .UpstreamBottomElevation = 0.0#
                .UpstreamBottomElevationUnits = "None"
            End If

            If Not CommonStrings.EmptyString(TXT_UpstreamWeirHeight.Text) Then
                .UpstreamWeirHeightUnits = CMB_UpstreamWeirHeightUnits.Text
                .UpstreamWeirHeight = CommonNumbers.CSingle(TXT_UpstreamWeirHeight.Text)
            Else
                .UpstreamWeirHeight = 0.0#
                .UpstreamWeirHeightUnits = "None"
            End If

            ' The constant area and the table are both cleared before the mode is read, so the
            ' mode not chosen keeps no value from an earlier transfer.
            .UpstreamArea = 0.0#
            .ClearAllUpstreamAreaData(False)
            ' If neither upstream option is checked, UseUpstreamAreaData keeps its previous value,
            ' and that value picks the branch below.
            If OPT_UpstreamArea_Constant.Checked = True Then
                .UseUpstreamAreaData = enumUseAreaDataType.DefinePipeArea
            ElseIf OPT_UpstreamArea_Variable.Checked = True Then
                .UseUpstreamAreaData = enumUseAreaDataType.DefineVolumeData
            End If

            If .UseUpstreamAreaData = enumUseAreaDataType.DefinePipeArea Then
                If Not CommonStrings.EmptyString(TXT_UpstreamArea.Text) Then
                    .UpstreamAreaUnits = CMB_UpstreamAreaUnits.Text
                    .UpstreamArea = CommonNumbers.CSingle(TXT_UpstreamArea.Text)
                Else
                    .UpstreamArea = 0.0#
                    .UpstreamAreaUnits = "None"
                End If
            Else
                ' Variable mode reads the area table from the grid; units are assigned only when
                ' at least one point was read.
                .UpstreamAreaData.TransferDataFromGrid(GRD_UpstreamArea, 1, 1, 1, 0)
                If .UpstreamAreaData.NumDataPoints > 0 Then
                    .UpstreamAreaUnits = CMB_UpstreamAreaUnits.Text
                    .UpstreamAreaData.YUnits(1) = .UpstreamAreaUnits
                    ' This also rewrites UpstreamWeirHeightUnits from the combo. A blank weir
                    ' height box that stored "None" above therefore ends up with the combo's units
                    ' once the table has points.
                    .UpstreamWeirHeightUnits = CMB_UpstreamWeirHeightUnits.Text
                    .UpstreamAreaData.XUnits = .UpstreamWeirHeightUnits
                Else
                    .UpstreamAreaUnits = "None"
                End If
            End If

            If Not CommonStrings.EmptyString(TXT_DownstreamBottomElevation.Text) Then
                .DownstreamBottomElevationUnits = CMB_DownstreamBottomElevation.Text
                .DownstreamBottomElevation = CommonNumbers.CSingle(TXT_DownstreamBottomElevation.Text)
            Else
                .DownstreamBottomElevation = 0.0#
                .DownstreamBottomElevationUnits = "None"
            End If

            ' The downstream side follows the same reset-then-choose order as the upstream side.
            .DownstreamArea = 0.0#
            .ClearAllDownstreamAreaData(False)
            ' Infinite is stored as -1, which is not DefinePipeArea, so it also takes the Else
            ' branch below and reads GRD_DownstreamArea.
            If OPT_DownstreamArea_Infinite.Checked = True Then
                .UseDownstreamAreaData = -1
            ElseIf OPT_DownstreamArea_Constant.Checked = True Then
                .UseDownstreamAreaData = enumUseAreaDataType.DefinePipeArea
            ElseIf OPT_DownstreamArea_Variable.Checked = True Then
                .UseDownstreamAreaData = enumUseAreaDataType.DefineVolumeData
            End If

            If .UseDownstreamAreaData = enumUseAreaDataType.DefinePipeArea Then
                If Not CommonStrings.EmptyString(TXT_DownstreamArea.Text) Then
                    .DownstreamAreaUnits = CMB_DownstreamAreaUnits.Text
                    .DownstreamArea = CommonNumbers.CSingle(TXT_DownstreamArea.Text)
                Else
                    .DownstreamArea = 0.0#
                    .DownstreamAreaUnits = "None"
                End If
            Else
                .DownstreamAreaData.TransferDataFromGrid(GRD_DownstreamArea, 1, 1, 1, 0)
                If .DownstreamAreaData.NumDataPoints > 0 Then
                    .DownstreamAreaUnits = CMB_DownstreamAreaUnits.Text
                    .DownstreamAreaData.YUnits(1) = .DownstreamAreaUnits
                    ' The downstream table's height axis uses the upstream weir height units, and
                    ' this line overwrites UpstreamWeirHeightUnits again.
                    .UpstreamWeirHeightUnits = CMB_UpstreamWeirHeightUnits.Text
                    .DownstreamAreaData.XUnits = .UpstreamWeirHeightUnits
                Else
                    .DownstreamAreaUnits = "None"
                End If
            End If

            ' When the box is checked but the text is empty, only the units become "None";
            ' ReferenceLiquidUpHeight keeps whatever value it already had.
            If CHK_ReferencePressure.CheckState = CheckState.Checked Then
                .UseReferencePressure = True
                If Not CommonStrings.EmptyString(TXT_ReferencePressure.Text) Then
                    .ReferenceLiquidUpHeight = CommonNumbers.CSingle(TXT_ReferencePressure.Text)
                    .ReferenceLiquidUpHeightUnits = CMB_ReferencePressureUnits.Text
                Else
                    .ReferenceLiquidUpHeightUnits = "None"
                End If
            Else
                ' 0 assigned to the flag reads as False; the height is zeroed only in this
                ' unchecked case.
                .UseReferencePressure = 0
                .ReferenceLiquidUpHeight = 0.0#
                .ReferenceLiquidUpHeightUnits = "None"
            End If

            ' Index 0 pairs with the first transient grid and checkbox, and index 1 with the
            ' second. Each set is cleared before reading so that removed grid rows don't survive.
            ' CBool of a CheckState is False only for Unchecked, so an indeterminate box counts as
            ' repeat.
            For iTransientIndex = 0 To 1
                .ClearAllTransientData(iTransientIndex, False)
                Select Case iTransientIndex
                    Case 0 : .TransientData(iTransientIndex).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0) : .RepeatTransient(iTransientIndex) = CBool(CHK_RepeatTransient_FirstTransient.CheckState)
                    Case 1 : .TransientData(iTransientIndex).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0) : .RepeatTransient(iTransientIndex) = CBool(CHK_RepeatTransient_SecondTransient.CheckState)
                End Select
            Next iTransientIndex

            ' If neither option is checked, PctDependentValues keeps its previous value, and that
            ' value picks the unit branch below.
            If OPT_AbsoluteTransient_Absolute.Checked = True Then
                .PctDependentValues = enumPctFlag.AbsoluteValues
            ElseIf OPT_AbsoluteTransient_Relative.Checked = True Then
                .PctDependentValues = enumPctFlag.PercentValues
            End If

            ' AbsoluteTime holds the start mode; its numeric value later decides how many events
            ' are read, and with no option checked the old mode stays.
            If OPT_StartTransient_Time.Checked = True Then
                .AbsoluteTime = enumStartTransientType.StartTransientAtTime
            ElseIf OPT_StartTransient_Single.Checked = True Then
                .AbsoluteTime = enumStartTransientType.StartTransientOnConditionSingle
            ElseIf OPT_StartTransient_DualCyclic.Checked = True Then
                .AbsoluteTime = enumStartTransientType.StartTransientOnConditionDualCyclic
            ElseIf OPT_StartTransient_DualSequential.Checked = True Then
                .AbsoluteTime = enumStartTransientType.StartTransientOnConditionDualSequential
            End If

            'Assign units to the two transients
            If .PctDependentValues = enumPctFlag.AbsoluteValues Then
                ' Absolute values use the stored surface pressure units when UnitsExist accepts
                ' them, otherwise the combo text; relative values are labelled "Percent". In
                ' either case both transient entries get the same Y units.
                If UnitsExist(.SurfacePressureUnits) = True Then
                    sUnsteadyHeadUnits = .SurfacePressureUnits
                Else
                    sUnsteadyHeadUnits = CMB_SurfacePressureUnits.Text
                End If
                .TransientData(enumTransDataType.AbsoluteTransData_SurfacePressure).YUnits(1) = sUnsteadyHeadUnits
                .TransientData(enumTransDataType.RelativeTransData_SurfacePressurePct).YUnits(1) = sUnsteadyHeadUnits
            Else
                .TransientData(enumTransDataType.AbsoluteTransData_SurfacePressure).YUnits(1) = "Percent"
                .TransientData(enumTransDataType.RelativeTransData_SurfacePressurePct).YUnits(1) = "Percent"
            End If

            For iTransientIndex = 0 To 1
                Select Case iTransientIndex
                    Case 0
                        ' The first event is read when AbsoluteTime is at least 1 and the second
                        ' when it is at least 2, so this relies on the numeric order of
                        ' enumStartTransientType. Below the threshold, the stored event settings
                        ' are left untouched.
                        If .AbsoluteTime >= 1 Then
                            .EventParameter(iTransientIndex) = CMB_EventParameter_FirstEvent.AFTListSelectedValue
                            If .EventParameter(iTransientIndex) = TransientEventParamEnum.ParameterFromExpression Then
                                ' For an expression parameter, the control kept in the tab's Tag
                                ' supplies its current ID. The first character is dropped and the
                                ' rest is parsed as an integer, so an ID such as "C3" stores 3 in
                                ' EventOperator. The Tag must hold a TransEventMultiCondition_UC
                                ' or the cast fails.
                                .EventOperator(iTransientIndex) = CommonNumbers.CInteger(CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1))
                                .EventValueUnits(iTransientIndex) = "sec"
                                ' Expression events get fixed values: units "sec", first location
                                ' and object 0, and second location and object -1.
                                .EventFirstLocation(iTransientIndex) = 0
                                .EventFirstObject(iTransientIndex) = 0
                                .EventSecondLocation(iTransientIndex) = -1
                                .EventSecondObject(iTransientIndex) = -1
                            Else
                                .EventOperator(iTransientIndex) = CMB_EventOperator_FirstEvent.AFTListSelectedValue
                                ' Empty event value text stores 0 with units "None", the same rule
                                ' as the single-value fields above.
                                If Not CommonStrings.EmptyString(TXT_EventValue_FirstEvent.Text) Then
                                    .EventValue(iTransientIndex) = CommonNumbers.CSingle(TXT_EventValue_FirstEvent.Text)
                                    .EventValueUnits(iTransientIndex) = CMB_EventValueUnits_FirstEvent.Text.Trim
                                Else
                                    .EventValue(iTransientIndex) = 0.0#
                                    .EventValueUnits(iTransientIndex) = "None"
                                End If
                                ' A combo with nothing selected (SelectedIndex -1) leaves the
                                ' matching stored location or object unchanged rather than
                                ' clearing it.
                                If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then .EventFirstLocation(iTransientIndex) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then .EventFirstObject(iTransientIndex) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then .EventSecondLocation(iTransientIndex) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then .EventSecondObject(iTransientIndex) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue
                            End If
                        End If
                    Case 1
                        If .AbsoluteTime >= 2 Then
                            ' The second event is handled the same way as the first, using the
                            ' second event's controls and its tab's Tag.
                            .EventParameter(iTransientIndex) = CMB_EventParameter_SecondEvent.AFTListSelectedValue
                            If .EventParameter(iTransientIndex) = TransientEventParamEnum.ParameterFromExpression Then
                                .EventOperator(iTransientIndex) = CommonNumbers.CInteger(CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1))
                                .EventValueUnits(iTransientIndex) = "sec"
                                .EventFirstLocation(iTransientIndex) = 0
                                .EventFirstObject(iTransientIndex) = 0
                                .EventSecondLocation(iTransientIndex) = -1
                                .EventSecondObject(iTransientIndex) = -1
                            Else
                                .EventOperator(iTransientIndex) = CMB_EventOperator_SecondEvent.AFTListSelectedValue
                                If Not CommonStrings.EmptyString(TXT_EventValue_SecondEvent.Text) Then
                                    .EventValue(iTransientIndex) = CommonNumbers.CSingle(TXT_EventValue_SecondEvent.Text)
                                    .EventValueUnits(iTransientIndex) = CMB_EventValueUnits_SecondEvent.Text.Trim
                                Else
                                    .EventValue(iTransientIndex) = 0.0#
                                    .EventValueUnits(iTransientIndex) = "None"
                                End If
                                If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then .EventFirstLocation(iTransientIndex) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then .EventFirstObject(iTransientIndex) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then .EventSecondLocation(iTransientIndex) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then .EventSecondObject(iTransientIndex) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue
                            End If
                        End If
                End Select
            Next iTransientIndex

        End With 'FormJctObj.JWeir

        ' An empty CustomName skips this check. Otherwise the current weir data is built and
        ' passed with OriginalCustomData to BuildJctTypeScenarioData. If any field in the result
        ' is non-null, the custom name is replaced with "None".
        If Not CommonStrings.EmptyString(FormJctObj.CustomName) Then
            sJctTypeData = FormJctObj.JWeir.BuildJctTypeData(True)
            If Not AreAllFieldsNull(FormJctObj.JWeir.BuildJctTypeScenarioData(3, 2, sJctTypeData, 0, 2, OriginalCustomData, 0, 0, Nothing), 0) Then FormJctObj.CustomName = "None"
        End If

        Exit Sub

    End Sub

#End Region

    ''' <summary>
    ''' The icon size label and combo are enabled only while the default box is not set. Clearing it
    ''' (state 0) also reloads the combo with the workspace junction icon size, so editing starts
    ''' from the workspace default.
    ''' </summary>
    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
        LBL_IconSize.Enabled = Not CBoolean(CHK_DefaultIconSize.CheckState)
        CMB_IconSize.Enabled = LBL_IconSize.Enabled
        If CHK_DefaultIconSize.CheckState = 0 Then CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(ComponentData.WorkspacePref.JunctionIconSize)
    End Sub

    ''' <summary>
    ''' The status list is rebuilt only when the last tab page becomes selected, while the transient
    ''' and optional data checks run on every tab change.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TAB_Specs.SelectedPageChanged
        'disable transient tab if needed
        Static iOldTabIndex As Integer = TAB_Specs.SelectedIndex
        If TAB_Specs.SelectedIndex = TAB_Specs.TabPages.Count - 1 Then
            UpdateStatusList()
        End If
        CheckTransientOnTab()
        CheckOptionalDataOnTab()
        iOldTabIndex = TAB_Specs.SelectedIndex
    End Sub
    ''' <summary>
    ''' Whenever the list has items, any selection is cleared as soon as it is made, so the list
    ''' only displays entries.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LST_Undefined.SelectedIndexChanged
        With LST_Undefined
            If .AFTList.Count > 0 Then .SelectedIndex = -1
        End With
    End Sub

    ''' <summary>
    ''' Sets up an area grid as three columns: a numbered data-point column, height in the upstream
    ''' weir height units, and area in LocalAreaUnits shown through GetCustomDisplayUnit. The height
    ''' header is read from the combo at call time, so it matches the combo only as of the latest
    ''' call.
    ''' </summary>
    Private Sub LoadAreaGridHeaders(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal LocalAreaUnits As String)
        '******************************************************************************
        'Copied for Weir
        '******************************************************************************
        Dim i As Integer

        With LocalGrid
            .Cols = 3
            ' The row count must be set before the loop below, which numbers rows 1 to Rows - 1;
            ' with 50 rows, the column reads 1 to 49.
            SetGridMaxRows(LocalGrid)
            .TextMatrix(0, 0) = "Data" & vbNewLine & "Point"
            .TextMatrix(0, 1) = "Height" & vbNewLine & "(" & CMB_UpstreamWeirHeightUnits.AFTListSelectedNameDisplayText & ")"
            .TextMatrix(0, 2) = "Area" & vbNewLine & "(" & GetCustomDisplayUnit(enumUnitsType.Area, LocalAreaUnits) & ")"

            For i = 1 To .Rows - 1
                .TextMatrix(i, 0) = i
            Next i

            'Alignment
            .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom

            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom
        End With

        ' Sizing runs last, after the header text and alignment are in place.
        SizeGridGenericTopBottomRowsOnly(LocalGrid, 10)
    End Sub

    ''' <summary>
    ''' Builds both transient grids with the same layout: data-point numbers, time in the preferred
    ''' time units, and a third column chosen by OPT_AbsoluteTransient_Absolute. That column holds
    ''' either surface pressure in the combo's units or percent of steady state, and the headers
    ''' reflect those controls only as of this call.
    ''' </summary>
    Private Sub LoadTransientGridHeaders()
        '******************************************************************************
        'Copied for weir
        '******************************************************************************
        Dim i, iGridIndex As Integer

        For iGridIndex = 0 To 1 'for pressure changes then repeat changes
            Select Case iGridIndex
                Case 0
                    With GRD_TransientData_FirstTransient
                        .Cols = 3 'time_value and pressure_change
                        SetGridMaxRows(GRD_TransientData_FirstTransient)
                        .TextMatrix(0, 0) = "Data" & vbNewLine & "Point"
                        .TextMatrix(0, 1) = "Time" & vbNewLine & "(" & ComponentData.ParameterData.PreferredUnits(enumUnitGroup.Time) & ")"
                        If OPT_AbsoluteTransient_Absolute.Checked Then
                            .TextMatrix(0, 2) = "Surface Pressure" & vbNewLine & "(" & CMB_SurfacePressureUnits.Text & ")"
                        Else
                            .TextMatrix(0, 2) = "% Pressure of" & vbNewLine & "Steady State"
                        End If

                        For i = 1 To .Rows - 1
                            ' Column 0 holds the row number. The first grid converts it with ToSTR
                            ' and the second stores the integer directly; both show 1 to Rows - 1.
                            .TextMatrix(i, 0) = CommonStrings.ToSTR(i)
                        Next i

                        'Alignment
                        .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                        .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                        .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom

                        .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                        .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom
                        .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom
                    End With

                Case 1  'for repeat changes
                    With GRD_TransientData_SecondTransient
                        .Cols = 3 'time_value and repeat_change
                        SetGridMaxRows(GRD_TransientData_SecondTransient)
                        .TextMatrix(0, 0) = "Data" & vbNewLine & "Point"
                        .TextMatrix(0, 1) = "Time" & vbNewLine & "(" & ComponentData.ParameterData.PreferredUnits(enumUnitGroup.Time) & ")"
                        If OPT_AbsoluteTransient_Absolute.Checked Then
                            .TextMatrix(0, 2) = "Surface Pressure" & vbNewLine & "(" & CMB_SurfacePressureUnits.Text & ")"
                        Else
                            .TextMatrix(0, 2) = "% Pressure of" & vbNewLine & "Steady State"
                        End If

                        For i = 1 To .Rows - 1
                            .TextMatrix(i, 0) = i
                        Next i

                        'Alignment
                        .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                        .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                        .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom

                        .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                        .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom
                        .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom
                    End With
            End Select
        Next iGridIndex
        SizeGridGenericTopBottomRowsOnly(GRD_TransientData_FirstTransient, 10)
        SizeGridGenericTopBottomRowsOnly(GRD_TransientData_SecondTransient, 10, 0)
    End Sub

    ''' <summary>
    ''' Blocks editing of column 0, the data-point numbers, in GRD_UpstreamArea; the handler's name
    ''' does not match the grid it handles.
    ''' </summary>
    Private Sub GRD_SurgeTankArea_BeforeEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_UpstreamArea.BeforeEdit
        If eventArgs.Col < 1 Then eventArgs.Cancel = True
    End Sub

    ''' <summary>
    ''' Ctrl+V moves focus to the edit button and pastes through SpecWindowPasteMultipliers; the
    ''' arrow and Enter keys then move the editor within the grid.
    ''' </summary>
    Private Sub GRD_UpstreamArea_KeyDownEdit(ByVal eventSender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_UpstreamArea.KeyDownEdit
        With GRD_UpstreamArea
            If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
                BTN_EditUpstreamAreaGrid.Focus()
                SpecWindowPasteMultipliers(GRD_UpstreamArea)
            End If
            'Handle all of the text editing keys.
            If e.KeyCode = Keys.Right Then
                'Handle the right arrow.
                If e.Col < GRD_UpstreamArea.Cols - 1 Then
                    ' In the three-column grid, Right from column 1 selects column 2, and from
                    ' column 2 (Cols - 1) it ends editing in place.
                    .Select(e.Row, GRD_UpstreamArea.Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                'Handle the left arrow.
                If e.Col > 1 Then 'Cannot enter column 0.
                    .Select(e.Row, GRD_UpstreamArea.Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Enter Then
                'Handle the enter key.
                If e.Row < .Rows - 1 Then
                    ' Enter moves down one row in the same column; on the last row it ends editing
                    ' instead.
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    Private Sub GRD_UpstreamArea_ValidateEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_UpstreamArea.ValidateEdit
        With GRD_UpstreamArea
            ' Empty text passes, so a cell can be cleared. Non-empty text must parse as a Double
            ' under the current culture; otherwise the message shows and Cancel keeps the editor
            ' open on the rejected text.
            If Not String.IsNullOrEmpty(.EditText) Then
                Dim Value As Double = Nothing
                If Double.TryParse(.EditText, Value) = False Then
                    ShowMessage("Only real numbers are allowed. Please enter a new value.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    eventArgs.Cancel = True : Exit Sub
                End If
            End If
            eventArgs.Cancel = False
        End With
    End Sub

    ''' <summary>
    ''' Columns 1 and 2 stay editable; the lock on column 0 protects the row numbers written by
    ''' LoadTransientGridHeaders.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.BeforeEdit
        '**********************************************************
        'If col = 0, don't allow the grid to be edited.
        '**********************************************************
        If e.Col < 1 Then
            e.Cancel = True
        Else

        End If
    End Sub

    ''' <summary>
    ''' The same lock applies to the second transient grid, whose row numbers
    ''' LoadTransientGridHeaders also writes.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.BeforeEdit
        '*************************************************************
        'If col = 0, don't allow the grid to be edited.
        '*************************************************************
        If e.Col < 1 Then
            e.Cancel = True
        Else

        End If
    End Sub

End Class
