Option Compare Text
Imports AFT
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports DevExpress.Data.Helpers
Imports DevExpress.XtraCharts
Imports NationalInstruments.Analysis.Dsp.Filters

Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form
#Region "Specific Structures"
#End Region
#Region "Specific Member Variables"

    'Raw data components

#End Region
#Region "Station Shape Designer Variables"
#End Region

    Public WithEvents TXT_NumAngleIncr As System.Windows.Forms.TextBox

    Public WithEvents TAB_Curve As AFTTab


    Public WithEvents BTN_CopyImage As System.Windows.Forms.Button
    Public WithEvents BTN_CopySet As System.Windows.Forms.Button
    Public WithEvents BTN_AdjustGraph As System.Windows.Forms.Button

#Region "Four Quad Entry"
    Private Sub DrawAndTransfer4QGraph(Optional ByVal fontSize As Single = 12)
        Dim UserJunctionLocal As New JunctionCommon
        With UserJunctionLocal
            .InitializeJctType(JunctionTypes.PUMP_JUNCTION)
            ' Saves the stored pump data before the grid is read. The final line of this routine
            ' copies it back.
            .JPump.CopyJctTypeFrom(JctObj(currentJctIndex), 0) 'store user input into a temporary variable
            With FormJctObj.JPump
                'This function reads the data off the flex grid and stores in xydata variables. It then checks if FH and/or FB data is available and draws them on screen

                'step 1 - erase current data, then push what the user has input into the grid before drawing
                .ClearAllTransientData(0, False)
                ' The curve is rebuilt with two Y groups before the grid is read, so no old points
                ' remain.
                .FourQuadData.ClearAllXYData()
                .FourQuadData.ResetNumYGroups(2)
                GRA_4Q.SetDefaultStyle(True, Nothing, Nothing)
                GRA_4Q.SetDefaultLinesStyle(-1, 0)
                .FourQuadData.TransferDataFromGrid(GRD_FourQuad, 0, 2, 1, 0)
                If FormJctObj.JPump.FourQuadData.NumDataPoints > 0 Then
                    ' Units are taken from the header row only when the grid produced at least one
                    ' point.
                    .FourQuadData.XUnits = CommonStrings.RemoveNotesCRLF(GRD_FourQuad.TextMatrix(0, 0), "", True)
                    .FourQuadData.YUnits(1) = GRD_FourQuad.TextMatrix(0, 1)
                End If
            End With
        End With
        'Scale: Head = index 2 ('Constants for MC), Power = index 1, Efficiency = index 0
        'Because the min/max for power data vary widely, we do not allow the user to manually change the scale... it fits a manual scale anyway
        'Setting these to negative values turns off manual axis scaling
        Dim min As Single = 1
        Dim max As Single = 100000
        Dim increment As Single = -1
        Dim minorIncrement As Single = -1

        Dim canDrawOutput As Boolean
        With FormJctObj.JPump
            If .FourQuadData.NumDataPoints > 0 Then
                FormJctObj.JPump.FourQuadData.YUnits(1) = ""
                If FormJctObj.JPump.FourQuadData.NumDataPoints > 0 Then canDrawOutput = True
                With GRA_4Q
                    .Series.Clear()
                    'This transfers data to each tab from the M/C and M/C Compare
                    'Current settings are to draw ONLY FH and FB curves
                    If canDrawOutput Then
                        BTN_CopyImage.Enabled = True
                        BTN_CopySet.Enabled = True
                        DrawXYDataOnGraph(GRA_4Q, FormJctObj.JPump.FourQuadData, 1, False, 1, 1, "")
                    End If
                    ' Math.Abs(-2) is 2, so Y group 2 is always drawn as a second series. Series
                    ' names below depend on this order: index 0 is named FH and index 1 is named
                    ' FB.
                    DrawXYDataOnGraph(GRA_4Q, FormJctObj.JPump.FourQuadData, Math.Abs(-2), False, 1, 1, "")

#Region " Added to re-number series in zoombar and be visible."
                    'Name the series so it will actually show up when zoombar is used.
                    If .Series.Count < 1 Then
                        'DevExpress Charts fails to designate a Name for Series when dealing with dependency of "YDataGroup" (DRP,DRH,DRG,...).
                    Else
                        .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                        .Series(0).Name = "FH"
                    End If
                    If .Series.Count < 2 Then
                        'DevExpress Charts fails to designate a Name for Series when dealing with dependency of "YDataGroup" (DRP,DRH,DRG,...).
                    Else
                        .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                        .Series(1).Name = "FB"
                    End If
#End Region
                    ' Only the second series gets its style from the preference colour and
                    ' thickness at index 1. The first keeps the default line style set above.
                    If .Series.Count >= 2 Then
                        GRA_4Q(1).Color = GraphPreference.GraphLineColor(1)
                        GRA_4Q(1).LineStyle.Thickness = GraphPreference.GraphLineThickness(1)
                        GRA_4Q(1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
                        GRA_4Q(1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
                    End If
                    Dim YaxisTitle As String
                    YaxisTitle = "Theta (degrees)"
                    .AxisX.Title.Text = YaxisTitle
                    .AxisX.Title.Font = New System.Drawing.Font(.AxisX.Title.Font.FontFamily, 10)
                    YaxisTitle = FormJctObj.JPump.FourQuadData.YUnits(1).Replace(vbCrLf, " ")
                    .AxisY.Title.Text = YaxisTitle
                    .AxisY.Title.Font = New System.Drawing.Font(.AxisY.Title.Font.FontFamily, 10)


                    ' The title always contains the junction number, so it is always made visible.
                    .Titles(0).Text = "Junction J" & ToSTR(FormJctObj.Number) & " Four Quadrant Data"
                    'DevExpress.XtraCharts supposidly hides but apparently not so (Ref: CMBS-177).

                    If Not String.IsNullOrEmpty("Junction J" & ToSTR(FormJctObj.Number) & " Four Quadrant Data") Then
                        .Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.True
                    Else
                        .Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.False
                    End If

                    '' Always make sure the next statement uses the TitleBase parent class and not the Chart Title!


                    .Titles(0).Font = New System.Drawing.Font(.Titles(0).Font.FontFamily, fontSize, Drawing.FontStyle.Bold)
                End With
                With GRA_4Q
                    Dim manualScaleX As Boolean = True
                    ' Theta spans 0 to 360 degrees. Major grid lines every 45 degrees give one per
                    ' octant.
                    .AxisX.WholeRange.MaxValue = 360
                    Dim manualScaleMajorDivisions As Boolean = True
                    .AxisX.NumericScaleOptions.GridSpacing = 45
                    ' Because increment is -1, the automatic spacing of 45 is kept and the
                    ' one-decimal label pattern is not applied.
                    If increment > 0 Then
                        .AxisX.NumericScaleOptions.GridSpacing = increment
                        If increment < 1 Then
                            .AxisX.Label.TextPattern = "###.#"
                        End If
                    Else
                        If .AxisX.NumericScaleOptions.GridSpacing < 1 Then
                            .AxisX.Label.TextPattern = "###.#"
                        End If
                    End If
                    If minorIncrement > 0 Then .AxisX.MinorCount = 4
                End With
            Else
                ' With no grid points the graph is left empty. The axis rounding below still runs.
                GRA_4Q.Series.Clear()
            End If
        End With

        ' If either axis bound is not numeric it becomes NaN, and Math.Floor or Math.Ceiling of
        ' NaN stays NaN.
        Dim minY As Double = If(IsNumeric(GRA_4Q.AxisY.WholeRange.MinValue), GRA_4Q.AxisY.WholeRange.MinValue, Double.NaN)
        Dim maxY As Double = If(IsNumeric(GRA_4Q.AxisY.WholeRange.MaxValue), GRA_4Q.AxisY.WholeRange.MaxValue, Double.NaN)

        ' Rounds the Y range outward to whole units so the 1-unit grid lines fall on the range
        ' ends. For example, a range of -0.37 to 1.42 becomes -1 to 2.
        GRA_4Q.AxisY.WholeRange.MinValue = Math.Floor(minY)
        GRA_4Q.AxisY.WholeRange.MaxValue = Math.Ceiling(maxY)
        GRA_4Q.AxisY.NumericScaleOptions.GridSpacing = 1
        'Set X axis grid lines to turn on every 45 degrees
        GRA_4Q.AxisX.MinorCount = 4
        GRA_4Q.AxisX.NumericScaleOptions.GridSpacing = 45

        ' UserJunctionLocal holds the pump data copied at the start, so JctObj(currentJctIndex)
        ' gets back exactly what it had before this redraw. Only FormJctObj keeps the grid
        ' contents.
        If UserJunctionLocal Is Nothing = False Then JctObj(currentJctIndex).JPump.CopyJctTypeFrom(UserJunctionLocal, 0) 'return the GRD_FQData to its original state
    End Sub

    Private Sub ResetReasonListBoxes(ByVal box As Integer)
        'Inputs: Receives the box index of the reasons listbox to clear
        'Return: N/A

        'Box Index
        '1:  HEAD
        '2:  EFFICIENCY
        '3:  POWER
        Select Case box

            Case 1
                LSB_HeadReasons.Items.Clear()
                ' The header and blank line always come first. Reasons are added after them, and a
                ' box index other than 1 to 3 changes nothing.
                LSB_HeadReasons.Items.Add("The comparison graph cannot be drawn for the following reasons:")
                LSB_HeadReasons.Items.Add("")

            Case 2
                LSB_EfficiencyResons.Items.Clear()
                LSB_EfficiencyResons.Items.Add("The comparison graph cannot be drawn for the following reasons:")
                LSB_EfficiencyResons.Items.Add("")

            Case 3
                LSB_PowerReasons.Items.Clear()
                LSB_PowerReasons.Items.Add("The comparison graph cannot be drawn for the following reasons:")
                LSB_PowerReasons.Items.Add("")

        End Select

    End Sub
    Private Sub GRA_Head_CustomDrawSeries(sender As Object, e As DevExpress.XtraCharts.CustomDrawSeriesEventArgs)
        'The added code below is to correct the behavior of the legend symbol.  When Custom Drawing Series, Legend symbols get disconnected from 
        ' their corresponding line style. Making them shorter in width than the actual point-to-point connector.  Below, a thicker legend symbol is composed and 
        ' displayed thus override the original legend graphic.
        If e.LegendText = "DRP" Then Exit Sub 'Do not modify Drop Lines Legend Symbol (when point markers are visible).
        Dim br As System.Drawing.Brush
        ' The 20 x 3 pixel bar replaces the legend symbol with a solid line in the series colour.
        Dim rect As New Rectangle(0, 0, 20, 3)
        Dim bmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(20, 3)
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            br = New SolidBrush(e.LegendDrawOptions.Color)
            g.FillRectangle(br, rect)
            br.Dispose()
        End Using
        ' The chart takes ownership of the bitmap and disposes it, so it is not disposed here.
        e.LegendMarkerImage = bmp
        e.DisposeLegendMarkerImage = True
    End Sub

    Private Sub GetMaxMinYValuesFromMC(ByVal data As RawDataSet, ByRef max As Double, ByRef min As Double)
        'Purpose: Finds the min and max Y values of the M/C curve, used to redefine graph axes with default spacing
        'Inputs: 'data' contains curve data
        'Outputs: 'max' - maximum Y value from 'data' 'min' - minimum Y value from 'data'

        max = Double.MinValue
        min = Double.MaxValue
        Try
            ' The loop includes index NumDataPoints. Any exception ends the search with both
            ' values set to -1.
            For pt = 0 To data.NumDataPoints
                If data.YValue(pt, 1) < min Then min = data.YValue(pt, 1)
                If data.YValue(pt, 1) > max Then max = data.YValue(pt, 1)
            Next
        Catch ex As Exception
            max = -1
            min = -1
        End Try
        'check for invalid data and flag
        If max = Double.MinValue Then max = -1
        If min = Double.MaxValue Then min = -1
    End Sub
    Private Sub GetMaxMinXAxisValuesFromMC(ByVal data As RawDataSet, ByRef Max As Double, ByRef Min As Double)
        'Purpose: Finds the min and max X Values of the M/C curve, used to redefine X graph axis for lines comparison
        'Inputs: 'data' contains curve data
        'Outputs: 'max' - maximum Y value from 'data' 'min' - minimum Y value from 'data'

        Max = Double.MinValue
        Min = Double.MaxValue
        Try
            For pt = 0 To data.NumDataPoints
                ' Only points whose Y is non-negative and above GetSpecialOutputFlags(0, False)
                ' set the X range. If none qualify, both results are -1.
                If data.YValue(pt, 1) >= 0 And data.YValue(pt, 1) > GetSpecialOutputFlags(0, False) Then   'Added GetSpecialoutputFlags() so it ignores data that we will not display
                    If data.XValue(pt) < Min Then Min = data.XValue(pt)
                    If data.XValue(pt) > Max Then Max = data.XValue(pt)
                End If
            Next
        Catch ex As Exception
            Max = -1
            Min = -1
        End Try
        'check for invalid data and flag
        If Max = Double.MinValue Then Max = -1
        If Min = Double.MaxValue Then Min = -1
    End Sub


    Private Sub SetupConfigRawData()

        'Purpose: sets up arrays for manipulating pump config data and declares the 
        '         array of raw bdata for each config
        'Inputs: N/A
        'Outputs: N/A

        Dim objIndex As Integer
        Dim DataPacket As String
        Dim packetIndex As Integer
        Dim index As Integer

        ' In EXE mode, errors inside the loop are skipped. A config whose load fails keeps a blank
        ' RawDataSet with three Y groups.
        If EXE_Mode Then On Error Resume Next

        'Dimension arrays
        NumTempRawData = FormJctObj.JPump.NumConfigs
        ' The arrays are 1-based by config number, and element 0 is left unused.
        ReDim mvarTempRawDataObj(NumTempRawData)
        ReDim mvarRawDataConfigIndex(NumTempRawData)
        ReDim mvarRawDataFileName(NumTempRawData)
        ReDim mvarTempRawDataOverwrite(NumTempRawData)

        'Instantiate some RawDataSet objects; we will need to reference these in order
        'to handle some situations
        For index = 1 To NumTempRawData
            mvarTempRawDataObj(index) = New RawDataSet
            mvarTempRawDataObj(index).ResetNumYGroups(3)
            'instantiate each M/C data set.  Dimension data set by number of configs and for pump there are typically 2 data groups (3 for applicable Four Quad curve; indicated in ResetNumYGroups above)
            mvarRawDataConfigIndex(index) = index 'store the associated config index
            mvarRawDataFileName(index) = FormJctObj.JPump.PumpConfig(index).RawDataFileName
            'check for any linked M/C data file
            If Not EmptyString(mvarRawDataFileName(index)) Then
                objIndex = RawDataManager.GetDataSetIndex(mvarRawDataFileName(index)) 'find the first object referenced by this file
                ' GetDataSetIndex returning 0 or less means no loaded data set uses this file, and
                ' the entry stays empty.
                If objIndex > 0 Then
                    DataPacket = RawDataManager(objIndex).BuildDataSetData(True)
                    ' Parsing starts at position 1 of the packet string.
                    packetIndex = 1 'set packet index to start of string
                    mvarTempRawDataObj(index).ParseDataSetData(DataPacket, packetIndex, True) 'parse out the M/C data
                    mvarTempRawDataObj(index).TempObjIndex = objIndex
                    ' Registers this junction and the current scenario as a user of the shared
                    ' data set.
                    mvarTempRawDataObj(index).AddRefObj(FormJctObj.JctIndex, ScenarioMgr.CurrentNumber, 1)
                End If
            End If
        Next index

    End Sub


    Private Sub mForQuadCompare_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub
    Private Sub mEditGrid_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub

    Private Sub PNL_4QData_PanelContracted(ByVal p As AFTPanelXpand)
        ' loadFlag suppresses redraws while the form is being set up.
        If loadFlag = True Then Exit Sub
        ' Commits any cell still being edited so DrawAndTransfer4QGraph reads the latest value.
        GRD_FourQuad.FinishEditing()
        'parse user input into flex grid and draw graph
        FLY_4QData.HidePopup() 'use the flyoutpanel to hide the console
        PNL_4QData.Caption = "Show Four Quadrant Data"
        DrawAndTransfer4QGraph()
        ' The collapsed layout uses the full width. PanelExpanded uses the narrower widths, and
        ' the graphs are redrawn for the new size.
        TAB_Curve.Width = 793
        GRA_4Q.Width = 714
        GRA_Efficiency.Width = 714
        GRA_Head.Width = 714
        GRA_Power.Width = 714

        DrawAllCompareGraphs()

        If canDrawGraph Then
            Place4QOPTrackbar(TAB_Curve.SelectedIndex)
        End If
    End Sub
    Private Sub PNL_4QData_PanelExpanded(ByVal p As AFTPanelXpand)
        If loadFlag = True Then Exit Sub
        FLY_4QData.ShowPopup() 'use the flyoutpanel to show the console
        PNL_4QData.Caption = "Hide Four Quadrant Data"
        TAB_Curve.Width = 450
        GRA_4Q.Width = 380
        GRA_Efficiency.Width = 380
        GRA_Head.Width = 380
        GRA_Power.Width = 380

        DrawAllCompareGraphs()

        If canDrawGraph Then
            Place4QOPTrackbar(TAB_Curve.SelectedIndex)
        End If
    End Sub

    Private Sub ResizeCantDrawGraphReasonsListBoxes()
        LSB_HeadReasons.BringToFront()
        LSB_PowerReasons.BringToFront()
        LSB_EfficiencyResons.BringToFront()

        ' Keeps each reasons list 50 pixels narrower and shorter than its graph.
        LSB_PowerReasons.Size = New Point(GRA_Power.Width - 50, GRA_Power.Height - 50)
        LSB_EfficiencyResons.Size = New Point(GRA_Efficiency.Width - 50, GRA_Efficiency.Height - 50)
        LSB_HeadReasons.Size = New Point(GRA_Head.Width - 50, GRA_Head.Height - 50)

    End Sub
#End Region
#Region "Estimate Ns Panel"
    Private Sub BTN_EstNs_Click(sender As System.Object, e As System.EventArgs)
        'Purpose: Handles disabling and enabling the flyoutpanel for estimating Ns
        'Inputs/Outputs: N/A
        'Date: 3/16/2011

        If FLY_EstNs.IsPopupOpen = True Then
            FLY_EstNs.HideBeakForm()
        Else
            FLY_EstNs.ShowBeakForm()
        End If
    End Sub

    Private Sub TXT_NumAngleIncr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_NumAngleIncr.TextChanged
        'Purpose: Allows the number of rows per segment to be changed
        'Inputs/Outputs: N/A

        If IsNumeric(TXT_NumAngleIncr.Text) = True Then
            If CDbl(TXT_NumAngleIncr.Text) > 0 Then
                ' Setting Text here raises TextChanged again with 1000. Setup4QGridHeaders
                ' therefore runs in that nested call and again when this one continues.
                If CDbl(TXT_NumAngleIncr.Text) > 1000 Then TXT_NumAngleIncr.Text = 1000
                Setup4QGridHeaders()
            End If
        End If
    End Sub


    Private Sub BTN_Est_Done_Click(sender As Object, e As EventArgs)
        FLY_EstNs.HideBeakForm()
        ' Closing with Done clears the flyout's inputs.
        ResetEstimationFlyout()
    End Sub

    Private Sub OPT_Est_MC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FRM_Est_Flow.Text = "BEP Flow Rate"
        'set flow value
        Dim pdFlow As Single
        If FormJctObj.JPump.FlowType = PumpJunction.PumpFlowTypes.VOL_FLOW_TYPE Then
            'fill flow data.
            pdFlow = CSng(BEPFlow * Units_Mod.GetConversionFactor(UnitType.VOLUMETRIC_FLOW, "gal/min", FormJctObj.JPump.FlowUnits))
        ElseIf FormJctObj.JPump.FlowType = PumpJunction.PumpFlowTypes.MAS_FLOW_TYPE Then
            ' Mass flow is BEPFlow converted to ft3/min, times rho, then converted from lbm/min.
            ' This means rho is taken in lbm/ft3.
            pdFlow = CSng(CDbl(BEPFlow) * Units_Mod.GetConversionFactor(UnitType.VOLUME, "gal", "feet3") * rho * Units_Mod.GetConversionFactor(UnitType.MASS_FLOW, "lbm/min", FormJctObj.JPump.FlowUnits))
        End If
        ' If the flow type is neither volumetric nor mass, pdFlow stays 0 and 0 is shown.
        TXT_Est_Flow.Text = FormatNumber(pdFlow, GetNumberOfDecimals(pdFlow))
        'Find head data
        Dim pdHead As Single
        If FormJctObj.JPump.PressureType = PumpJunction.PumpPressureTypes.HEAD_TYPE Then
            ' BEPHead is in feet. In pressure mode it is turned into psid using the upstream
            ' pipe's fluid, then converted to the pump's pressure units.
            pdHead = CSng(CDbl(BEPHead) * Units_Mod.GetConversionFactor(UnitType.LENGTH, "feet", FormJctObj.JPump.PressureUnits))
        ElseIf FormJctObj.JPump.PressureType = PumpJunction.PumpPressureTypes.PRESSURE_TYPE Then
            pdHead = CSng(CDbl(BEPHead) _
               * SolveMod.HToP(FormJctObj.GetUpstreamPipeIndex(False), 32.17404F, True, False) _
               * Units_Mod.Convert_From_psid(Me.FormJctObj.JPump.PressureUnits))
        End If
        'fill data cell
        TXT_Est_Head.Text = FormatNumber(pdHead, GetNumberOfDecimals(pdHead))
        'set option enabled status
        TXT_Est_Flow.ReadOnly = True
        TXT_Est_Head.ReadOnly = True
        TXT_Est_DiamMax.Enabled = True
        TXT_Est_DiamAct.Enabled = True
        CMB_Est_ImpellerDiamUnits.Enabled = True
        TXT_Est_Speed.ReadOnly = True
        OPT_Est_RatioLess1.Enabled = True
        OPT_Est_RatioOf1.Enabled = True
        OPT_Est_FlowMass.Enabled = False
        OPT_Est_FlowVol.Enabled = False
        OPT_Est_HeadHGL.Enabled = False
        OPT_Est_HeadPress.Enabled = False
        ' The unit list must be loaded before AFTListSetSelectedItem can select the pump's units
        ' in it.
        If FormJctObj.JPump.FlowType = PumpJunction.PumpFlowTypes.VOL_FLOW_TYPE Then
            OPT_Est_FlowVol.Checked = True
            Load_VolumetricFlowRate_Units(CMB_Est_FlowUnits)
        ElseIf FormJctObj.JPump.FlowType = PumpJunction.PumpFlowTypes.MAS_FLOW_TYPE Then
            OPT_Est_FlowMass.Checked = True
            Load_MassFlowRate_Units(CMB_Est_FlowUnits)
        End If
        CMB_Est_FlowUnits.AFTListSetSelectedItem(FormJctObj.JPump.FlowUnits, True)
        CMB_Est_FlowUnits.Enabled = False
        If FormJctObj.JPump.PressureType = PumpJunction.PumpPressureTypes.HEAD_TYPE Then
            OPT_Est_HeadHGL.Checked = True
            Load_Length_Units(CMB_Est_HeadUnits)
        ElseIf FormJctObj.JPump.PressureType = PumpJunction.PumpPressureTypes.PRESSURE_TYPE Then
            OPT_Est_HeadPress.Checked = True
            Load_PressureDifferential_Units(CMB_Est_HeadUnits)
        End If
        CMB_Est_HeadUnits.AFTListSetSelectedItem(FormJctObj.JPump.PressureUnits, True)
        CMB_Est_HeadUnits.Enabled = False
        CMB_Est_NumStages.Enabled = True
        ' Best-efficiency data is treated as one stage by default.
        CMB_Est_NumStages.SelectedItem = 1
    End Sub

    Private Sub OPT_Est_Custom_CheckedChanged(sender As Object, e As EventArgs)
        FRM_Est_Flow.Text = "Flow Rate (at max impeller diameter)"
        TXT_Est_Flow.Text = ""
        TXT_Est_Flow.ReadOnly = False
        TXT_Est_Head.Text = ""
        TXT_Est_Head.ReadOnly = False
        TXT_Est_Speed.ReadOnly = False
        OPT_Est_RatioLess1.Enabled = False
        ' Custom entry always uses a diameter ratio of 1. The diameter boxes are cleared and
        ' locked, and the stage count shows N/A.
        OPT_Est_RatioOf1.Checked = True
        OPT_Est_RatioOf1.Enabled = False
        TXT_Est_DiamMax.Enabled = False
        TXT_Est_DiamMax.Text = ""
        TXT_Est_DiamAct.Enabled = False
        TXT_Est_DiamAct.Text = ""
        CMB_Est_ImpellerDiamUnits.Enabled = False
        OPT_Est_FlowMass.Enabled = True
        OPT_Est_FlowVol.Enabled = True
        OPT_Est_HeadHGL.Enabled = True
        OPT_Est_HeadPress.Enabled = True
        CMB_Est_FlowUnits.Enabled = True

        CMB_Est_HeadUnits.Enabled = True
        CMB_Est_NumStages.Enabled = False
        CMB_Est_NumStages.Text = "N/A"
    End Sub

    Private Sub TXT_TransMeth_Flow_TextChanged(sender As Object, e As EventArgs)
        If IsNumeric(TXT_TransMeth_Flow.Text) Then
            Dim chartFontsize As Single
            If FLY_4QData.IsPopupOpen = True Then chartFontsize = 8 Else chartFontsize = 12

            DrawAllCompareGraphs()
        End If
    End Sub
#End Region

#Region "Station Shape/Operating Point Panel"
    Private Sub TAB_Curve_SelectedTabChanged(sender As Object, e As EventArgs)
        'if this is one of the tabs allowing the trackbar to be used, move the appropriate information and show it on the tab
        Select Case TAB_Curve.SelectedIndex
            Case 0
                ' Adding a control to another graph's Controls moves it there, because a Windows
                ' Forms control has only one parent. The trackbar and operating-point panel
                ' therefore follow the selected tab.
                GRA_Head.Controls.Add(TRK_4QOP)
                GRA_Head.Controls.Add(PNL_SSOP)
                If FormJctObj.JPump.PressureType = PumpJunction.PumpPressureTypes.HEAD_TYPE Then
                    LBL_Scale_GraphType.Text = "Head"
                ElseIf FormJctObj.JPump.PressureType = PumpJunction.PumpPressureTypes.PRESSURE_TYPE Then
                    LBL_Scale_GraphType.Text = "Pressure"
                End If
            Case 1
                GRA_Efficiency.Controls.Add(TRK_4QOP)
                GRA_Efficiency.Controls.Add(PNL_SSOP)
                LBL_Scale_GraphType.Text = "Efficiency"
            Case 2
                GRA_Power.Controls.Add(TRK_4QOP)
                GRA_Power.Controls.Add(PNL_SSOP)
                LBL_Scale_GraphType.Text = "Power"
            Case 3
                ' The four-quadrant tab redraws from the grid each time it is shown.
                DrawAndTransfer4QGraph()
        End Select
        ' Tab index + 1 gives the box numbering used by ResetReasonListBoxes: 1 head, 2
        ' efficiency, 3 power. The 8-point font is used when the data panel is expanded and the
        ' graphs are narrow.
        If PNL_4QData.IsExpanded = True Then Draw4QCompareCurve(TAB_Curve.SelectedIndex + 1, 8) Else Draw4QCompareCurve(TAB_Curve.SelectedIndex + 1, 12)

        If canDrawGraph Then
            Place4QOPTrackbar(TAB_Curve.SelectedIndex)
        End If

        ' Scale adjustment is available only on tabs 0 to 2. The four-quadrant tab always leaves
        ' it off.
        If TAB_Curve.SelectedIndex >= 3 Then
            BTN_AdjustGraph.Enabled = False
        Else
            If canDrawGraph Then BTN_AdjustGraph.Enabled = True
        End If
        ' YScale has entries only for tabs 0 to 2. X holds the scale minimum and Y the maximum,
        ' both as integers.
        If TAB_Curve.SelectedIndex < 3 Then
            TXT_scaleMin.Text = YScale(TAB_Curve.SelectedIndex).X
            TXT_scaleMax.Text = YScale(TAB_Curve.SelectedIndex).Y
        End If
        TRK_4QOP.BringToFront()
    End Sub

#End Region
End Class
