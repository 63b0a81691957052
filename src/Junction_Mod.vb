Option Strict Off
Option Explicit On

''' <summary>
''' What the junction specification windows share: the interfaces they implement, so common code
''' can reach their controls, and the helpers that load, check and transfer junction data.
''' </summary>
Friend Module Junction_Mod

#Region "Interfaces"

    ''' <summary>
    ''' Any specification window with a usage mode (normal, global edit, review ...).
    ''' </summary>
    Friend Interface iSpecWin
        Property FormUsage() As specwinUsageEnum
    End Interface

    ''' <summary>
    ''' The loss and base-area controls a window shows when its junction can be sized.
    ''' </summary>
    Friend Interface iSpecWinOptimization
        ReadOnly Property cBTN_Constants() As Button
        ReadOnly Property cCMB_BaseAreaType() As AFTComboBox
        ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox
        ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label
        ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label
        ReadOnly Property cLBL_Loss() As Label
        ReadOnly Property cTXT_BaseArea() As TextBox
        ReadOnly Property cTXT_Loss() As TextBox
        ReadOnly Property cTXT_UserBaseArea() As TextBox
    End Interface

    ''' <summary>
    ''' A window whose junction carries curve data edited in the curve-fit window.
    ''' </summary>
    Friend Interface iSpecWinCurveData
        Inherits iSpecWin
        ReadOnly Property cBTN_UpdateGraph() As Button
        ReadOnly Property cFormJctObj() As JunctionCommon
        ReadOnly Property cFRM_LossModel() As GroupBox
        ReadOnly Property cGRA_Curve() As AFTGraph
        ReadOnly Property cGRD_Constants() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cIMG_Equation() As PictureBox
        ReadOnly Property cTXT_MaxAxisValue() As TextBox
        Property cTempRawDataObj() As RawDataSet
    End Interface

    ''' <summary>
    ''' The controls and members every junction specification window has in common.
    ''' </summary>
    Friend Interface iCommonJunctionForm
        Inherits iSpecWinOptimization
        ReadOnly Property cCHK_DefaultIconSize() As CheckBox
        ReadOnly Property cCHK_DisplayName() As CheckBox
        ReadOnly Property cCHK_DisplayNumber() As CheckBox
        ReadOnly Property cCHK_ElevationSame() As CheckBox
        ReadOnly Property cCMB_CustomList() As AFTComboBox
        ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox
        ReadOnly Property cCMB_IconSize() As AFTComboBox
        ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox
        ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox
        ReadOnly Property cCMB_Name() As AFTComboBox
        Property cCurrentJctIndex() As Integer
        ReadOnly Property cFormJCTObj() As JunctionCommon
        Property cFormUsage() As specwinUsageEnum
        ReadOnly Property cFRM_Icon() As GroupBox
        ReadOnly Property cIMG_Icon() As PictureBox
        Property cJumpToJctIndex() As Integer
        Property cJumpToPipeIndex() As Integer
        ReadOnly Property cLBL_IconSize() As Label
        ReadOnly Property cLBL_InitialTemperature() As Label
        ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton
        ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton
        ReadOnly Property cOPT_ApplyTransientNone() As RadioButton
        ReadOnly Property cOPT_InitialPressureHead() As RadioButton
        ReadOnly Property cOPT_InitialPressurePressure() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_Alt3() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_None() As RadioButton
        Property cRawDataFileName() As String
        Sub cSetupFormBeforeLoad()
        Sub cShowCustomJctEdit(ByRef CustomIndex As Integer)
        ReadOnly Property cTab_Specs() As AFTTabPage
        ReadOnly Property cTXT_DesignFactorJct() As TextBox
        ReadOnly Property cTXT_Elevation() As TextBox
        ReadOnly Property cTXT_ElevationOut() As TextBox
        ReadOnly Property cTXT_InitialPressure() As TextBox
        ReadOnly Property cTXT_InitialTemperature() As TextBox
        ReadOnly Property cTXT_JctNumber() As TextBox
        ReadOnly Property cTXT_Notes() As TextBox
    End Interface

    ''' <summary>
    ''' A junction window with transient data: two transient tabs (first and second, or opening
    ''' and closing for failures) and two event tabs.
    ''' </summary>
    Friend Interface iCommonJunctionTransientform
        Inherits iCommonJunctionForm
        ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As Button
        ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient() As Button
        ReadOnly Property cBTN_EditTransGrid_FirstTransient() As Button
        ReadOnly Property cBTN_EditTransGrid_SecondTransient() As Button
        ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As Button
        ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient() As Button
        ReadOnly Property cBTN_ShowGraph_FirstTransient() As Button
        ReadOnly Property cBTN_ShowGraph_SecondTransient() As Button
        ReadOnly Property cCHK_RepeatTransient_FirstTransient() As CheckBox
        ReadOnly Property cCHK_RepeatTransient_SecondTransient() As CheckBox
        ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTUnitComboBox
        ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTUnitComboBox
        ReadOnly Property cCMB_TransientModel() As AFTComboBox
        ReadOnly Property cFRM_EventTab_First() As Panel
        ReadOnly Property cFRM_EventTab_Second() As Panel
        ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As Panel
        ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As Panel
        ReadOnly Property cFRM_TransientTab_FirstTransient() As Panel
        ReadOnly Property cFRM_TransientTab_SecondTransient() As Panel
        ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cGRD_TransientData_FirstTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cGRD_TransientData_SecondTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cLBL_EventFirstObject_FirstEvent() As Label
        ReadOnly Property cLBL_EventFirstObject_SecondEvent() As Label
        ReadOnly Property cLBL_EventParameter_FirstEvent() As Label
        ReadOnly Property cLBL_EventParameter_SecondEvent() As Label
        ReadOnly Property cLBL_EventSecondObject_FirstEvent() As Label
        ReadOnly Property cLBL_EventSecondObject_SecondEvent() As Label
        ReadOnly Property cLBL_EventValue_FirstEvent() As Label
        ReadOnly Property cLBL_EventValue_SecondEvent() As Label
        ReadOnly Property cLBL_Operator_FirstEvent() As Label
        ReadOnly Property cLBL_Operator_SecondEvent() As Label
        ReadOnly Property cOPT_AbsoluteTransient_Absolute() As RadioButton
        ReadOnly Property cOPT_AbsoluteTransient_Relative() As RadioButton
        ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As RadioButton
        ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As RadioButton
        ReadOnly Property cOPT_ApplyTransient_Ignore() As RadioButton
        ReadOnly Property cOPT_ApplyTransient_NoReflections() As RadioButton
        ReadOnly Property cOPT_ApplyTransient_None() As RadioButton
        ReadOnly Property cOPT_StartTransient_DualCyclic() As RadioButton
        ReadOnly Property cOPT_StartTransient_DualSequential() As RadioButton
        ReadOnly Property cOPT_StartTransient_Single() As RadioButton
        ReadOnly Property cOPT_StartTransient_Time() As RadioButton
        ReadOnly Property cTAB_Event_FirstEvent() As AFTTabPage
        ReadOnly Property cTAB_Event_SecondEvent() As AFTTabPage
        ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As AFTTabPage
        ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As AFTTabPage
        ReadOnly Property cTAB_TransientData_FirstTransient() As AFTTabPage
        ReadOnly Property cTAB_TransientData_SecondTransient() As AFTTabPage
        ReadOnly Property cTXT_EventValue_FirstEvent() As TextBox
        ReadOnly Property cTXT_EventValue_SecondEvent() As TextBox
    End Interface

#End Region

#Region "Enums"

    'Where a relief valve's effective orifice area comes from
    Friend Enum effectiveorfareaSourceEnum
        API526 = 0
        UserSpecified = 1
    End Enum

    'API 526 letter designations of flanged steel relief valve orifices
    Friend Enum api526DesignationEnum
        D = 0
        E
        F
        G
        H
        J
        K
        L
        M
        N
        P
        Q
        R
        T
    End Enum

#End Region

#Region "Text for junction data"

    Private ReadOnly API526Letters() As String = {"D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "T"}

    Friend Function Get_API526_DesignationText(ByVal Designation As api526DesignationEnum) As String
        If Designation < 0 Or Designation > UBound(API526Letters) Then Return ""
        Return API526Letters(Designation)
    End Function

    ''' <summary>
    ''' Text of an event parameter (GlobalDeclarations.eventEnum) as the event lists show it.
    ''' </summary>
    Friend Function GetEventText(ByVal EventParameter As Integer, Optional ByVal ForList As Boolean = False) As String
        Select Case EventParameter
            Case eventEnum.eventTime : Return "Time"
            Case eventEnum.eventTimeDiff : Return "Time Since Other Event"
            Case eventEnum.eventStaticPressure : Return "Static Pressure"
            Case eventEnum.eventStagPressure : Return "Stagnation Pressure"
            Case eventEnum.eventHGL : Return "Hydraulic Gradeline"
            Case eventEnum.eventEGL : Return "Energy Gradeline"
            Case eventEnum.eventVolFlow : Return "Volumetric Flow Rate"
            Case eventEnum.eventMassFlow : Return "Mass Flow Rate"
            Case eventEnum.eventVelocity : Return "Velocity"
            Case eventEnum.eventPipeDiffPress : Return "Static Pressure Difference (Pipes)"
            Case eventEnum.eventPipeDiffStagPress : Return "Stagnation Pressure Difference (Pipes)"
            Case eventEnum.eventPipeDiffHGL : Return "HGL Difference (Pipes)"
            Case eventEnum.eventPipeDiffEGL : Return "EGL Difference (Pipes)"
            Case eventEnum.eventJctDiffPress : Return "Static Pressure Difference (Junctions)"
            Case eventEnum.eventJctDiffStagPress : Return "Stagnation Pressure Difference (Junctions)"
            Case eventEnum.eventJctDiffHGL : Return "HGL Difference (Junctions)"
            Case eventEnum.eventJctDiffEGL : Return "EGL Difference (Junctions)"
            Case eventEnum.eventCheckValve : Return "Check Valve State"
            Case eventEnum.eventControlValve : Return "Control Valve State"
            Case eventEnum.eventReliefValve : Return "Relief Valve State"
            Case eventEnum.eventValvePercentOpen : Return "Valve Percent Open"
            Case eventEnum.eventValveCv : Return "Valve Cv"
            Case eventEnum.eventValveKv : Return "Valve Kv"
            Case eventEnum.eventPumpSpeed : Return "Pump Speed"
            Case eventEnum.eventSprayOutflow : Return "Spray Discharge Outflow"
            Case eventEnum.eventReservoirLiquidHeight : Return "Reservoir Liquid Height"
            Case eventEnum.eventReservoirLiquidVolume : Return "Reservoir Liquid Volume"
            Case eventEnum.eventReservoirGradeline : Return "Reservoir Liquid Gradeline"
            Case eventEnum.eventReservoirSurfacePressure : Return "Reservoir Surface Pressure"
            Case eventEnum.eventSurgeTankLiquidHeight : Return "Surge Tank Liquid Height"
            Case eventEnum.eventSurgeTankGradeline : Return "Surge Tank Liquid Gradeline"
            Case eventEnum.eventGasAccumulatorLiquidHeight : Return "Gas Accumulator Liquid Height"
            Case eventEnum.eventMultiCondition, eventEnum.EvMultiCondition : Return "Multi-Condition"
        End Select
        Return If(ForList, "", "Unspecified")
    End Function

    ''' <summary>
    ''' Fills an event parameter list; each entry's value is its eventEnum value, Multi-Condition
    ''' first (the windows' reloads take index 0 for it).
    ''' </summary>
    Friend Sub LoadEventsinCombo(ByRef Combo As AFTComboBox)
        Dim Events() As eventEnum = {eventEnum.eventMultiCondition, eventEnum.eventTime, eventEnum.eventTimeDiff, eventEnum.eventStaticPressure, eventEnum.eventStagPressure,
            eventEnum.eventHGL, eventEnum.eventEGL, eventEnum.eventVolFlow, eventEnum.eventMassFlow, eventEnum.eventVelocity,
            eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress, eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL,
            eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress, eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL,
            eventEnum.eventCheckValve, eventEnum.eventControlValve, eventEnum.eventReliefValve, eventEnum.eventValvePercentOpen,
            eventEnum.eventValveCv, eventEnum.eventValveKv, eventEnum.eventPumpSpeed, eventEnum.eventSprayOutflow,
            eventEnum.eventReservoirLiquidHeight, eventEnum.eventReservoirLiquidVolume, eventEnum.eventReservoirGradeline,
            eventEnum.eventReservoirSurfacePressure, eventEnum.eventSurgeTankLiquidHeight, eventEnum.eventSurgeTankGradeline,
            eventEnum.eventGasAccumulatorLiquidHeight}
        With Combo
            Dim Picked As String = .Text ' a reload keeps the event picked
            .BindStart()
            .AFTList.Clear()
            For Each E As eventEnum In Events
                .AFTListAdd(GetEventText(E, True), E)
            Next
            .BindEnd()
            .AFTListSetSelectedItem(Picked)
        End With
    End Sub

    ''' <summary>
    ''' Text of an event operator: 0 greater than, 1 greater or equal, 2 equal, 3 less or equal, 4
    ''' less than (the order the solver's event check uses).
    ''' </summary>
    Friend Function GetOperatorText(ByVal EventOperator As Integer) As String
        Select Case EventOperator
            Case 0 : Return "Greater Than"
            Case 1 : Return "Greater Than or Equal To"
            Case 2 : Return "Equal To"
            Case 3 : Return "Less Than or Equal To"
            Case 4 : Return "Less Than"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Text of a valve-state event: the operator holds the state (0 closed, 1 open). Relief valves
    ''' also have 3 (opens) and 4 (closes) for their opening and closing transients. A control valve
    ''' takes the relief valve's texts, as the junctions' own texts (GetTransientTextData) pass True for it.
    ''' </summary>
    Friend Function GetValveStateText(ByVal EventOperator As Integer, Optional ByVal IsReliefValve As Boolean = False) As String
        Select Case EventOperator
            Case 0 : Return If(IsReliefValve, "Valve Is Closed", "Valve Closes")
            Case 1 : Return If(IsReliefValve, "Valve Is Open", "Valve Opens")
            Case 3 : Return "Valve Opens"
            Case 4 : Return "Valve Closes"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' TextType 0 is the full name, 1 the short name of a data file column, 2 a grid header.
    ''' </summary>
    Friend Function FlowParameterText(ByVal FlowType As Integer, Optional ByVal TextType As Integer = 0) As String
        Dim Names() As String
        Select Case FlowType
            Case 1 : Names = {"Mass Flow Rate", "Mass Flow", "Mass"}
            Case 3 : Names = {"Standard Volumetric Flow Rate", "Std. Vol. Flow", "Std. Volumetric"}
            Case 4 : Names = {"Velocity", "Velocity", "Velocity"}
            Case Else : Names = {"Volumetric Flow Rate", "Vol. Flow", "Volumetric"}
        End Select
        If TextType < 0 Or TextType > 2 Then TextType = 0
        Return Names(TextType)
    End Function

    ''' <summary>
    ''' PressureType 0 is head, 1 stagnation pressure, 2 static pressure, 3 stagnation head, 4
    ''' pressure. Use 0 is a rise (pumps), 1 a drop (losses), 2 the plain quantity. TextType as in
    ''' FlowParameterText; with Use 0 or 1, TextType 2 is the quantity itself, no rise or difference
    ''' (the Parameter cell of a curve window, whose PressureType is a pump's or junction's: Head (0)
    ''' or Pressure). NPSH asks for the pump's required suction head (NPSHR) or pressure (NPSPR), as
    ''' the pump's NPSH column, graph and constants are named.
    ''' </summary>
    Friend Function PressureParameterText(ByVal PressureType As Integer, ByVal Use As Integer, Optional ByVal TextType As Integer = 0, Optional ByVal NPSH As Boolean = False) As String
        Dim Quantity As String
        If NPSH Then Return If(PressureType = 0 Or PressureType = 3, "NPSHR", "NPSPR")
        Select Case PressureType
            Case 0 : Quantity = "Head"
            Case 1 : Quantity = "Stagnation Pressure"
            Case 2 : Quantity = "Static Pressure"
            Case 3 : Quantity = "Stagnation Head"
            Case Else : Quantity = "Pressure"
        End Select
        Select Case TextType
            Case 1
                Quantity = Quantity.Replace("Stagnation ", "Stag. ")
            Case 2
                ' A curve window's Parameter cell holds the name its list picks (Head|Pressure)
                If Use < 2 Then Return If(PressureType = 0, "Head", "Pressure")
                Quantity = Quantity.Replace(" ", vbNewLine)
        End Select
        Select Case Use
            Case 0 : Return Quantity & " Rise"
            Case 1 : Return "dP " & Quantity
        End Select
        Return Quantity
    End Function

    ''' <summary>
    ''' Text for the part of a settling slurry flow that a flow rate refers to.
    ''' </summary>
    Friend Function SlurryFlowText(ByVal SlurryFlowType As Integer) As String
        Select Case SlurryFlowType
            Case 1 : Return "(Carrier Fluid)"
            Case 2 : Return "(Solids)"
        End Select
        Return "(Slurry)"
    End Function

    ''' <summary>
    ''' The variable loss model line of the global edit grid: loss type 2 is variable K, 3
    ''' variable Cv; Balanced marks a balanced relief valve's Cv.
    ''' </summary>
    Friend Function GEGridCommonString(ByVal LossType As Integer, ByVal PressureType As Integer, ByVal FlowType As Integer, ByVal PressureUnits As String, ByVal FlowUnits As String, Optional ByVal Balanced As Boolean = False) As String
        Return If(LossType = 3, "Cv", "K") & If(Balanced, " (Balanced)", "") & " vs. " & FlowParameterText(FlowType, 0) & " in " & FlowUnits.Trim() & ", " & PressureParameterText(PressureType, 1, 0) & " in " & PressureUnits.Trim()
    End Function

    ''' <summary>
    ''' The same line for pop-up information.
    ''' </summary>
    Friend Function PopupCommonString(ByVal LossType As Integer, ByVal PressureType As Integer, ByVal FlowType As Integer, ByVal PressureUnits As String, ByVal FlowUnits As String) As String
        Return "Curve Type= " & If(LossType = 3, "Cv", "K") & " vs. " & FlowParameterText(FlowType, 1) & " (" & FlowUnits.Trim() & "), " & PressureParameterText(PressureType, 1, 1) & " (" & PressureUnits.Trim() & ")"
    End Function

    Friend Function GetCheckValveDynamicPerformanceText(ByVal DataSource As Integer, ByVal UserSpecified As Boolean, ByVal ForClipboard As Boolean) As String
        Dim Text As String
        If UserSpecified Then
            Text = "User Specified Dynamic Performance"
        Else
            Select Case DataSource
                Case 0 : Text = "Swing Check"
                Case 1 : Text = "Tilting Disk"
                Case 2 : Text = "Dual Plate"
                Case 3 : Text = "Nozzle"
                Case Else : Text = "Piston"
            End Select
        End If
        Return If(ForClipboard, "Valve Type" & vbTab & Text, Text)
    End Function

    'Reciprocating pump acceleration head: pump type constant C and fluid factor K. Entry 0 is
    'user specified.
    Private ReadOnly PDAccHeadCTexts() As String = {"User Specified", "Simplex, Single Acting", "Simplex, Double Acting", "Duplex, Single Acting", "Duplex, Double Acting", "Triplex", "Quintuplex", "Septuplex", "Nonuplex"}
    Private ReadOnly PDAccHeadCValues() As Single = {0, 0.4, 0.2, 0.2, 0.115, 0.066, 0.04, 0.028, 0.022}
    Private ReadOnly PDAccHeadKTexts() As String = {"User Specified", "Water, Amine, Glycol", "Most Hydrocarbons"}
    Private ReadOnly PDAccHeadKValues() As Single = {0, 1.5, 2.0}

    Friend Function Get_PDAccHead_C_Text(ByVal PumpType As Integer) As String
        If PumpType < 0 Or PumpType > UBound(PDAccHeadCTexts) Then Return ""
        Return PDAccHeadCTexts(PumpType)
    End Function

    Friend Function Get_PDAccHead_K_Text(ByVal FluidType As Integer) As String
        If FluidType < 0 Or FluidType > UBound(PDAccHeadKTexts) Then Return ""
        Return PDAccHeadKTexts(FluidType)
    End Function

    Friend Function Get_PDAccHead_C_Value(ByVal PumpType As Integer) As String
        If PumpType < 1 Or PumpType > UBound(PDAccHeadCValues) Then Return ""
        Return ToSTR(PDAccHeadCValues(PumpType))
    End Function

    Friend Function Get_PDAccHead_K_Value(ByVal FluidType As Integer) As String
        If FluidType < 1 Or FluidType > UBound(PDAccHeadKValues) Then Return ""
        Return ToSTR(PDAccHeadKValues(FluidType))
    End Function

#End Region

#Region "3-K loss constants"

    'Darby's 3-K constants (K1, Ki, Kd) for the built-in valve types 0-10; 11 is user defined.
    Private ReadOnly Darby3KValves(,) As Single = {
        {950, 0.25, 4.0}, {1000, 0.69, 4.0}, {1500, 1.7, 3.6}, {500, 0.41, 4.0}, {300, 0.084, 3.9}, {300, 0.14, 4.0},
        {300, 0.037, 3.9}, {300, 0.017, 3.5}, {1000, 0.69, 4.9}, {1500, 0.46, 4.0}, {2000, 2.85, 3.8}}
    'And for the built-in elbow types 0-15; 16 is user defined.
    Private ReadOnly Darby3KElbows(,) As Single = {
        {800, 0.14, 4.0}, {800, 0.071, 4.2}, {800, 0.091, 4.0}, {800, 0.056, 3.9}, {800, 0.066, 3.9}, {800, 0.075, 4.2},
        {1000, 0.27, 4.0}, {800, 0.068, 4.1}, {800, 0.035, 4.2}, {500, 0.071, 4.2}, {500, 0.052, 4.0}, {500, 0.086, 4.0},
        {500, 0.052, 4.0}, {1000, 0.23, 4.0}, {1000, 0.12, 4.0}, {1000, 0.1, 4.0}}

    Friend Sub Darby3KLossTypeValues_Valves(ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        GetDarby3K(Darby3KValves, LossType, K1, Ki, Kd)
    End Sub

    Friend Sub Darby3KLossTypeValues_Elbows(ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        GetDarby3K(Darby3KElbows, LossType, K1, Ki, Kd)
    End Sub

    Private Sub GetDarby3K(ByVal Table(,) As Single, ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        If LossType < 0 Or LossType > Table.GetUpperBound(0) Then
            K1 = 0 : Ki = 0 : Kd = 0
        Else
            K1 = Table(LossType, 0) : Ki = Table(LossType, 1) : Kd = Table(LossType, 2)
        End If
    End Sub

#End Region

#Region "Junction helpers"

    ''' <summary>
    ''' Index of a junction's Nth connected pipe, 0 if there is none, found from the pipe's tag
    ''' (PipeNumber), so it holds while SetSolverObjConnectionIndexes rebuilds PipeIndex from it.
    ''' Signed gives it the sign of the pipe's tag at the junction, so the caller can tell which
    ''' end is connected.
    ''' </summary>
    Friend Function GetNthPipeIndex(ByVal JctIndex As Integer, ByVal N As Integer, Optional ByVal Signed As Boolean = False) As Integer
        If JctIndex < 1 Or JctIndex > MaxJctIndex Then Return 0
        Dim Tag As Integer = JctObj(JctIndex).PipeNumber(N)
        If Tag = 0 Then Return 0
        GetNthPipeIndex = PipeIndexFromTag(Tag)
        If Signed Then GetNthPipeIndex = Math.Sign(Tag) * GetNthPipeIndex
    End Function

    ''' <summary>
    ''' Solver pressure (psia) of an exit or back pressure given as a head (type 0, measured from
    ''' the datum as SolveMod takes it) or as a pressure (type 1). Use 1 is a submerged pump's
    ''' surface (inlet), 2 an exit pressure (outlet).
    ''' </summary>
    Friend Function ConvertExitValueToPressure(ByVal JctIndex As Integer, ByVal PressureType As Integer, ByVal Value As Single, ByVal Units As String, ByVal Use As Integer) As Single
        If PressureType = BackPressureTypeHead Then
            Dim PipeIndex As Integer = GetNthPipeIndex(JctIndex, 1)
            Dim Elevation As Single = JctObj(JctIndex).JctElevation(1)
            Return SolveMod.HToP(PipeIndex, SolveMod.G, True, False) * (Value * Convert_To_Feet(Units) - Elevation) + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, Elevation, 0)
        End If
        Return ConvertPressure(Value, Units, "psia")
    End Function

    Friend Function CheckHighlight() As Boolean
        Return ComponentData.ParameterData.Highlight <> 0
    End Function

    'Back colour of a field that still needs data when highlighting is on
    Friend Function GetHighlightColor() As Color
        Return Color.FromArgb(255, 255, 160)
    End Function

    'Junction icon sizes, in percent of the normal size, as the icon size lists hold them
    Private ReadOnly JctIconSizes() As Integer = {50, 75, 100, 125, 150, 200, 300}

    Friend Function GetWSJctIconSizeIndex(ByVal IconSize As Integer) As Integer
        Dim I As Integer = Array.IndexOf(JctIconSizes, IconSize)
        Return If(I < 0, Array.IndexOf(JctIconSizes, 100), I)
    End Function

    ''' <summary>
    ''' A junction's workspace icon: the icon index picks the shape, the type's letters mark it,
    ''' drawn in the icon colour and turned as the junction is. Large gives a 64-pixel icon.
    ''' </summary>
    Friend Function GetJunctionIcon(ByVal JctType As Integer, ByVal IconIndex As Integer, ByVal Rotation As RotateFlipType, ByVal IconColor As Color, ByVal Large As Boolean) As Image
        Dim Size As Integer = If(Large, 64, 32)
        Dim Bmp As New Bitmap(Size, Size)
        If IconColor.IsEmpty Then IconColor = Color.SteelBlue
        Using G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bmp), Fill As New SolidBrush(IconColor), Edge As New Pen(Color.Black)
            G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim R As New Rectangle(1, 1, Size - 3, Size - 3)
            If IconIndex Mod 2 = 0 Then
                G.FillEllipse(Fill, R) : G.DrawEllipse(Edge, R)
            Else
                G.FillRectangle(Fill, R) : G.DrawRectangle(Edge, R)
            End If
            G.DrawLine(Edge, Size \ 2, Size \ 2, Size - 2, Size \ 2)
            Dim Letters As String = JctTypeLetters(JctType)
            Using F As New Font(FontFamily.GenericSansSerif, Size / 4.0F, FontStyle.Bold, GraphicsUnit.Pixel)
                Dim S As SizeF = G.MeasureString(Letters, F)
                G.DrawString(Letters, F, Brushes.White, (Size - S.Width) / 2, (Size - S.Height) / 2)
            End Using
        End Using
        Bmp.RotateFlip(Rotation)
        Return Bmp
    End Function

    Private Function JctTypeLetters(ByVal JctType As Integer) As String
        Dim Name As String = JunctionTypeText(JctType)
        If String.IsNullOrEmpty(Name) Then Return ToSTR(JctType)
        Dim Letters As String = ""
        For Each Word As String In Name.Split({" "c, "/"c, "-"c}, StringSplitOptions.RemoveEmptyEntries)
            Letters &= Char.ToUpper(Word(0))
        Next
        Return Left(Letters, 3)
    End Function

    Friend Sub ChangeJctIcon(ByRef IMG_Icon As PictureBox, ByRef Jct As JunctionCommon)
        Dim IconColor As Color = Jct.WSLabelColor
        If IconColor.IsEmpty Then IconColor = ComponentData.ToolboxData(Jct.JctType).UserDefaultColor
        Dim Rotation As RotateFlipType = Jct.IconRotation
        If Rotation < 0 Then Rotation = ComponentData.ToolboxData(Jct.JctType).UserDefaultRotation
        Dim Index As Integer = Jct.IconIndex
        If Index < 0 Then Index = ComponentData.ToolboxData(Jct.JctType).UserDefaultIcon
        IMG_Icon.Image = GetJunctionIcon(Jct.JctType, Index, Rotation, IconColor, False)
    End Sub

    ''' <summary>
    ''' Marks the notes tab when the junction has notes.
    ''' </summary>
    Friend Sub CheckNotesOnTab(ByRef TAB_Notes As AFTTabPage, ByVal Notes As String)
        Dim Title As String = TAB_Notes.Text.TrimEnd("*"c).TrimEnd()
        TAB_Notes.Text = If(String.IsNullOrWhiteSpace(Notes), Title, Title & " *")
    End Sub

    ''' <summary>
    ''' Lists the custom components of an object type (5 for junctions); the first entry, value 0,
    ''' is none.
    ''' </summary>
    Friend Sub LoadCustomData(ByRef Combo As AFTComboBox, ByVal ObjType As Integer)
        With Combo
            .BindStart()
            .AFTList.Clear()
            .AFTListAdd("(None)", 0)
            For I As Integer = 1 To ComponentData.NumCustomJcts
                .AFTListAdd(ComponentData.CustomJctObj(I).CustomName, I)
            Next
            .BindEnd()
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' A value changed on a window showing a custom component: it no longer is that component.
    ''' </summary>
    Friend Sub ChkCustomVal(ByRef Combo As AFTComboBox)
        If Combo.SelectedIndex > 0 Then Combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists the other junctions of a type, by number, to copy data from.
    ''' </summary>
    Friend Sub LoadJctsIntoCombo(ByRef Combo As AFTComboBox, ByVal JctType As Integer, Optional ByVal IncludeNone As Boolean = False, Optional ByVal ExcludeNumber As Integer = 0, Optional ByVal AllTypes As Boolean = False, Optional ByVal OnlyDefined As Boolean = False, Optional ByVal ShowName As Boolean = True, Optional ByVal ShowJ As Boolean = False)
        LoadJctsIntoList(Combo, JctType, IncludeNone, ExcludeNumber, AllTypes, OnlyDefined, ShowName, ShowJ)
    End Sub

    ''' <summary>
    ''' Pressure units for the initial pressure: lengths for a head (type 0), pressures otherwise.
    ''' </summary>
    Friend Sub LoadInitialPressureUnits(ByVal ReferenceType As Integer, ByRef Combo As AFTUnitComboBox, Optional ByVal KeepSelection As Boolean = False)
        Dim Selected As String = Combo.Text
        If ReferenceType = ReferencePressureTypeEnum.Head Then
            Load_Length_Units(Combo)
        Else
            Load_Pressure_Units(Combo)
        End If
        If KeepSelection Then Combo.Change_ComboBox_ListIndex(Selected)
    End Sub

    ''' <summary>
    ''' Checks the number typed on a window: a number another junction has is refused.
    ''' </summary>
    Friend Sub ChkJctNum(ByRef Form As iCommonJunctionForm, ByRef ErrFlag As Boolean)
        Dim Num As Integer = CInteger(Form.cTXT_JctNumber.Text, False)
        If Num < 1 Then
            ShowMessage("The junction number must be a positive whole number.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ErrFlag = True
            Exit Sub
        End If
        For I As Integer = 1 To MaxJctIndex
            If I <> Form.cCurrentJctIndex AndAlso JctObj(I).Number = Num Then
                ShowMessage("Junction number " & ToSTR(Num) & " is already used. Please choose another number.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ErrFlag = True
                Exit Sub
            End If
        Next
    End Sub

    'Pressure check shared by the two forms of the call below
    Private Function SpecWinPressureOK(ByRef TXT As TextBox, ByRef CMB As AFTUnitComboBox, ByVal Name As String, ByVal IsPressure As Boolean, ByVal ShowMsg As Boolean) As Boolean
        If String.IsNullOrWhiteSpace(TXT.Text) Then Return True
        If Not IsNumeric(TXT.Text) Then
            If ShowMsg Then ShowMessage(Name & " must be a number.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If IsPressure AndAlso CMB IsNot Nothing AndAlso UnitsExist(CMB.Text) Then
            If ConvertPressure(CSingle(TXT.Text), CMB.Text, "psia") < 0 Then
                If ShowMsg Then ShowMessage(Name & " is below zero absolute pressure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        Return True
    End Function

    Friend Sub CheckSpecWinPressure(ByRef TXT As TextBox, ByRef CMB As AFTUnitComboBox, ByVal Name As String, ByRef ErrFlag As Boolean, Optional ByVal IsPressure As Boolean = True)
        If Not SpecWinPressureOK(TXT, CMB, Name, IsPressure, True) Then ErrFlag = True
    End Sub

    Friend Sub ChkSpecWinPress(ByRef TXT As TextBox, ByRef CMB As AFTUnitComboBox, ByVal Name As String, ByRef Cancel As Boolean, Optional ByVal ShowMsg As Boolean = True)
        If Not SpecWinPressureOK(TXT, CMB, Name, True, ShowMsg) Then Cancel = True
    End Sub

    Friend Sub CheckSpecWinTemperature(ByRef TXT As TextBox, ByRef CMB As AFTUnitComboBox, ByRef Cancel As Boolean)
        If String.IsNullOrWhiteSpace(TXT.Text) Then Exit Sub
        If Not IsNumeric(TXT.Text) OrElse (UnitsExist(CMB.Text) AndAlso ConvertTemperature(CSingle(TXT.Text), CMB.Text, "deg. R") < 0) Then
            ShowMessage("The temperature must be a number above absolute zero.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Puts the connected pipes' numbers, or None, beside the window's captions: upstream (a pipe
    ''' number the junction holds positive, as the windows' own SetConnectedPipeLabels read it) and
    ''' downstream when the junction has a direction, otherwise all its pipes. The windows read the
    ''' label back as a pipe number (Jump, the pipe's tool tip) or None.
    ''' </summary>
    Friend Sub SetPipeLabels(ByRef Form As iCommonJunctionForm, ByVal Directional As Boolean)
        Dim Jct As JunctionCommon = JctObj(Form.cCurrentJctIndex)
        If Form.cCurrentJctIndex < 1 Then Jct = Form.cFormJCTObj
        Dim Up As String = "", Down As String = ""
        For I As Integer = 1 To Jct.NumberOfPipes
            Dim P As Integer = Jct.PipeIndexSigned(I)
            If P = 0 Then Continue For
            Dim Text As String = ToSTR(PipeObj(Math.Abs(P)).Number)
            If Directional And P < 0 Then
                Down &= If(Down = "", "", ", ") & Text
            Else
                Up &= If(Up = "", "", ", ") & Text
            End If
        Next
        Form.cLBL_ConnectedPipe_Upstream.Text = If(Up = "", "None", Up)
        Form.cLBL_ConnectedPipe_Downstream.Text = If(Directional, If(Down = "", "None", Down), "")
    End Sub

    ''' <summary>
    ''' After a window's junction has been copied into the model: its pipes, defined state, icon
    ''' and label follow the new data.
    ''' </summary>
    Friend Sub DoFinalJctSpecXfer(ByRef Form As iCommonJunctionForm, ByVal JctIndex As Integer)
        If JctIndex < 1 Or JctIndex > MaxJctIndex Then Exit Sub
        With JctObj(JctIndex)
            .SetConnectedPipes(False)
            If .GoJunction IsNot Nothing Then
                ChangeJctIcon(Form.cIMG_Icon, JctObj(JctIndex))
                .GoJunction.Image.Image = Form.cIMG_Icon.Image
                .UpdateJctImageSize()
                .UpdateJctLabel(False)
            End If
        End With
    End Sub

#End Region

End Module
