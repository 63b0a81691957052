' Wires parts of a pump and compressor junction form: arrow-key and Enter navigation in an
' efficiency grid, the two transient event operator combo boxes and their warning icons, refreshes
' of the periodic flow graph when reciprocating compressor inputs change, and help buttons that
' show fixed text or open a help topic. Handlers that touch unit combo boxes or event operators
' check LoadFlag first, so values set while the form loads do not trigger work. A nested
' GraphicsArrow class holds its brushes and geometry as state: a caller sets colour, tail, head
' and type, then calls DrawArrow. FourQuadEntryInfo copies four-quadrant and inertia-estimate
' settings out of a junction's pump data, keeping its own defaults wherever the source holds -1 or
' "None".
Option Compare Text
Option Explicit On
Imports Common_Mod
Imports EngineeringUnits_Mod
Imports EXTERNAL_CLASSES_Mod
Imports System.Security.Permissions
Imports System.Windows.Forms.LinkLabel
Imports System.Windows.Forms
Imports System.Data
Imports System.ServiceModel
Imports System.ComponentModel
Imports GlobalDeclarations
Imports Graphics_Namespace
Partial Friend Class Pump_Form
  Inherits System.Windows.Forms.Form

  Implements iSpecWinCurveData
  Implements iCommonJunctionForm
  Implements iCommonJunctionTransientform

#Region "Form Code"


#Region "Component Specific Code"

#Region "JUNCTION TAB OPTION HANDLERS"




#Region "JUNCTION TAB CHANGE Handlers"

  ''' <summary>
  ''' Has no Handles clause, so it only runs if attached with AddHandler. At a grid edge the cell is
  ''' reselected in place and FinishEditing commits the edit, so the key ends editing instead of
  ''' leaving the grid.
  ''' </summary>
  Private Sub GRD_EfficiencyData_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs)
    With GRD_EfficiencyData
      If e.KeyCode = Keys.Right Then 'look for grid navigation and key-down events
        ' Moves right only while the current column is not the last one, for example columns 1 and
        ' 2 of a three-column grid.
        If e.Col < .Cols - 1 Then
          .Select(e.Row, .Col + 1)
        Else
          .Select(e.Row, e.Col)
          .FinishEditing()
        End If
      ElseIf e.KeyCode = Keys.Left Then
        ' Left movement stops at column 1, so column 0 is never reached with this key.
        If e.Col > 1 Then
          .Select(e.Row, .Col - 1)
        Else
          .Select(e.Row, e.Col)
          .FinishEditing()
        End If
      ElseIf e.KeyCode = Keys.Enter Then
        ' Enter moves down one row until the last row, where it only commits the edit.
        If e.Row < .Rows - 1 Then
          .Select(e.Row + 1, .Col)
        Else
          .Select(e.Row, e.Col)
          .FinishEditing()
        End If
      End If
    End With
  End Sub

#End Region

#Region "Event Time Handlers"
  ''' <summary>
  ''' Clicking the drop-down area of the split button raises the same Click as the main button face.
  ''' </summary>
  Private Sub BTN_EditTransGrid_FirstTransient_DropdownRectangleClicked(ByVal o As Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_FirstTransient.DropdownRectangleClicked
    BTN_EditTransGrid_FirstTransient.PerformClick()
  End Sub
  Private Sub BTN_EditTransGrid_SecondTransient_DropdownRectangleClicked(ByVal o As Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_SecondTransient.DropdownRectangleClicked
    BTN_EditTransGrid_SecondTransient.PerformClick()
  End Sub
  ''' <summary>
  ''' Shows the undefined-value icon beside an event value box when its operator combo has no
  ''' selection (SelectedIndex -1), and hides it otherwise. Both events are checked on every call.
  ''' </summary>
  Private Sub EventOperatorUndefinedCheck()
    ' When the transient model combo's selected value is 0 or 7, the method returns early and
    ' leaves any icon as it is.
    If (CMB_TransientModel.AFTListSelectedValue() = 0 Or CMB_TransientModel.AFTListSelectedValue() = 7) Then Exit Sub
    If CMB_EventOperator_FirstEvent.SelectedIndex = -1 Then
      Graphics.ShowControlUndefinedIcon(Me.TXT_EventValue_FirstEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
    Else
      Graphics.HideControlUndefinedIcon(Me.TXT_EventValue_FirstEvent)
    End If
    If CMB_EventOperator_SecondEvent.SelectedIndex = -1 Then
      Graphics.ShowControlUndefinedIcon(Me.TXT_EventValue_SecondEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
    Else
      Graphics.HideControlUndefinedIcon(Me.TXT_EventValue_SecondEvent)
    End If
  End Sub
  Public WithEvents CMB_EventOperator_FirstEvent As AFTComboBox

  Public WithEvents TXT_EventValue_FirstEvent As System.Windows.Forms.TextBox

  ''' <summary>
  ''' Has no Handles clause and runs only if attached elsewhere. It ends by calling
  ''' EventOperatorUndefinedCheck on every path except during loading.
  ''' </summary>
  Private Sub CMB_EventOperator_FirstEvent_SelectedIndexChanged(sender As Object, e As EventArgs)
    If LoadFlag Then Exit Sub
    ' While item 2 itself is selected, removal is skipped so the current selection is not pulled
    ' out from under the user.
    If CMB_EventOperator_FirstEvent.SelectedIndex = 2 Then GoTo EndOfSub
    ' Item 2 is removed only while it is still the operator whose name and value match operator 2.
    ' After one removal the test fails, so the removal happens only once. A valve state list
    ' (two items for a check valve) has no item 2 and is left as it is.
    If CMB_EventOperator_FirstEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_FirstEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_FirstEvent.AFTList(2).Value = 2) Then
      CMB_EventOperator_FirstEvent.AFTList.Remove(CMB_EventOperator_FirstEvent.AFTList(2))
      ' Removing item 2 shifts later items down by one, so a selection of 3 becomes 2 and still
      ' points at the same operator.
      If CMB_EventOperator_FirstEvent.SelectedIndex > 2 Then
        CMB_EventOperator_FirstEvent.SelectedIndex -= 1
      End If
      GoTo EndOfSub
    End If
EndOfSub:
    EventOperatorUndefinedCheck()
  End Sub
  ''' <summary>
  ''' Mirrors the first-event handler for the second event's operator combo, with the same one-time
  ''' removal of item 2 and the same index shift.
  ''' </summary>
  Private Sub CMB_EventOperator_SecondEvent_SelectedIndexChanged(sender As Object, e As EventArgs)
    If LoadFlag Then Exit Sub
    If CMB_EventOperator_SecondEvent.SelectedIndex = 2 Then GoTo EndOfSub
    If CMB_EventOperator_SecondEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_SecondEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_SecondEvent.AFTList(2).Value = 2) Then
      CMB_EventOperator_SecondEvent.AFTList.Remove(CMB_EventOperator_SecondEvent.AFTList(2))
      If CMB_EventOperator_SecondEvent.SelectedIndex > 2 Then
        CMB_EventOperator_SecondEvent.SelectedIndex -= 1
      End If
      GoTo EndOfSub
    End If
EndOfSub:
    EventOperatorUndefinedCheck()
  End Sub

  Private Sub OPT_FixedFlowRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_FixedFlowRate.CheckedChanged
  End Sub

  Private Sub OPT_ReciprocatingCompressor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_ReciprocatingCompressor.CheckedChanged
  End Sub

  Private Sub OPT_RecipSingleActing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_RecipSingleActing.CheckedChanged
  End Sub
  Private Sub OPT_RecipDoubleActing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_RecipDoubleActing.CheckedChanged
  End Sub
  Private Sub CMB_RecipCylinderArrangement_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_RecipCylinderArrangement.SelectedIndexChanged
  End Sub

  ''' <summary>
  ''' Each bore, stroke, rod-length, head-count and RPM control redraws the periodic flow graph when
  ''' its value is committed: text boxes on Leave, combo boxes on SelectedIndexChanged.
  ''' </summary>
  Private Sub CMB_NumHeads_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_NumHeads.SelectedIndexChanged
    UpdatePeriodicFlowGraph()
  End Sub

  Private Sub TXT_FixedCond_NumHeads_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FixedCond_NumHeads.Leave
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub TXT_FixedCond_PeriodicRPM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FixedCond_PeriodicRPM.Leave
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub TXT_Bore_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bore.Leave
    UpdatePeriodicFlowGraph()
  End Sub
  ''' <summary>
  ''' Unit combo boxes are skipped while LoadFlag is set, so loading saved units does not redraw the
  ''' graph once for each combo.
  ''' </summary>
  Private Sub CMB_BoreUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_BoreUnits.SelectedIndexChanged
    If LoadFlag = True Then Exit Sub
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub TXT_Stroke_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Stroke.Leave
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub CMB_StrokeUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_StrokeUnits.SelectedIndexChanged
    If LoadFlag = True Then Exit Sub
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub TXT_RodLength_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RodLength.Leave
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub CMB_RodLengthUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_RodLengthUnits.SelectedIndexChanged
    If LoadFlag = True Then Exit Sub
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub TXT_RecipRodDiameter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RecipRodDiameter.Leave
  End Sub
  Private Sub CMB_RecipRodDiameterUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_RecipRodDiameterUnits.SelectedIndexChanged
  End Sub

  Private Sub TXT_CylinderClearance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CylinderClearance.Leave
  End Sub
  Private Sub CMB_CylinderClearanceUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_CylinderClearanceUnits.SelectedIndexChanged
  End Sub
  Private Sub TXT_CrankEndClearance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CrankEndClearance.Leave
  End Sub
  Private Sub CMB_CrankEndClearanceUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_CrankEndClearanceUnits.SelectedIndexChanged
  End Sub
  ''' <summary>
  ''' Has no Handles clause, so it redraws the graph only if it is attached with AddHandler.
  ''' </summary>
  Private Sub TXT_AssignedFlowPressure_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
    UpdatePeriodicFlowGraph()
  End Sub
  Private Sub TXT_RecipPressureCrankAngleOffset_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
  End Sub

#End Region

#End Region
#End Region
#Region "Functions Copied from Designer"
  Private Sub TXT_RecipPressureInitialCrankAngle_TextChanged(sender As Object, e As EventArgs) Handles TXT_RecipPressureInitialCrankAngle.TextChanged
  End Sub
#End Region
  Private Sub TXT_SuctionValveOpeningAngle_TextChanged(sender As Object, e As EventArgs) Handles TXT_SuctionValveOpeningAngle.TextChanged
  End Sub
  Private Sub TXT_SuctionValveClosingAngle_TextChanged(sender As Object, e As EventArgs) Handles TXT_SuctionValveClosingAngle.TextChanged
  End Sub
  Private Sub TXT_DischargeValveOpeningAngle_TextChanged(sender As Object, e As EventArgs) Handles TXT_DischargeValveOpeningAngle.TextChanged
  End Sub
  Private Sub TXT_DischargeValveClosingAngle_TextChanged(sender As Object, e As EventArgs) Handles TXT_DischargeValveClosingAngle.TextChanged
  End Sub
  Private Sub LBL_LayersInfoHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
    HelpSource.AFTHelp(HelpSource.HelpEnum.Layers_SettingsMoved).OpenHelpFile()
  End Sub

  ''' <summary>
  ''' Suction and discharge help differ only in the port named; both link their message to the
  ''' reciprocating compressor help topic.
  ''' </summary>
  Private Sub BTN_Help_RecipSuctionTiming_Click_1(sender As Object, e As EventArgs) Handles BTN_Help_RecipSuctionTiming.Click
    Dim msg As String
    msg = "The angle of the crank at which the suction ports are designed to open or close. A value of zero degrees is the angle at which the gas volume is the smallest." & vbCrLf & vbCrLf & _
          "For single-acting cylinders and the head end of double-acting cylinders, zero degrees represents when the piston is at Top Dead Center." & vbCrLf & vbCrLf & _
          "For the crank end of double-acting cylinders, zero degrees represents when the piston is at Bottom Dead Center."
    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.ReciprocatingCompressor)
  End Sub
  Private Sub BTN_Help_RecipDischargeTiming_Click(sender As Object, e As EventArgs) Handles BTN_Help_RecipDischargeTiming.Click
    Dim msg As String
    msg = "The angle of the crank at which the discharge ports are designed to open or close. A value of zero degrees is the angle at which the gas volume is the smallest." & vbCrLf & vbCrLf & _
          "For single-acting cylinders and the head end of double-acting cylinders, zero degrees represents when the piston is at Top Dead Center." & vbCrLf & vbCrLf & _
          "For the crank end of double-acting cylinders, zero degrees represents when the piston is at Bottom Dead Center."
    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.ReciprocatingCompressor)
  End Sub
  Private Sub BTN_Help_RecipInitialConditions_Click(sender As Object, e As EventArgs) Handles BTN_Help_RecipInitialConditions.Click
    Dim msg As String
    msg = "Pressure Ratio:" & vbCrLf & _
          "The ratio of discharge stagnation pressure to suction stagnation pressure of the reciprocating compressor. This value is just used during steady state calculations. The pressure ratio during the transient is dependent on the compressor configuration and the amount of mass and energy being pulled into the reciprocating compressor from the suction side." & vbCrLf & vbCrLf & _
          "Crankshaft Phase Shift:" & vbCrLf & _
          "Represents how out of phase the reciprocating compressor’s crankshaft is rotating compared to a reciprocating compressor that is rotating completely in phase. This value can be used to make a reciprocating compressor run a set amount out of phase from another reciprocating compressor on the workspace by setting one to 0 degrees and the other to desired degrees out of phase."
    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.ReciprocatingCompressor)
  End Sub
  Private Sub BTN_Help_RecipCompressorConfig_Click(sender As Object, e As EventArgs) Handles BTN_Help_RecipCompressorConfig.Click
    HelpSource.AFTHelp(HelpSource.HelpEnum.ReciprocatingCompressor).OpenHelpFile()
  End Sub
  Private Sub BTN_Help_4CMEfficiencyDerating_Click(sender As Object, e As EventArgs) Handles BTN_Help_4CMEfficiencyDerating.Click
    ShowMessage("The 4-Component Slurry Model Pump De-Rating applies a head de-rating factor using weighted contributions from only the pseudohomogeneous, heterogeneous, and fully stratified 4-Component flow regimes according to ANSI/HI Standard 12.1-12.6-2016. Following this de-rating method, the corresponding efficiency de-rating factor is assumed to be equivalent to the calculated head de-rating factor. " + vbCrLf + vbCrLf + _
                "However, the 4-Component slurry de-rating method may be used in conjunction with the ANSI/HI Standard 9.6.7-2021 Viscosity Correction accessible on the Optional panel. Applying both simultaneously applies the Viscosity Correction using properties of the carrier fluid 4-Component flow regime, computing separate head, efficiency, and flowrate de-rating factors. These separate factors are weighted into the total de-rating factors.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.FourComponentSlurryModel)
  End Sub
  ''' <summary>
  ''' Builds the text with a StringBuilder, with blank lines between paragraphs, and passes the
  ''' builder itself to ShowMessage.
  ''' </summary>
  Private Sub BTN_ViscCorrectionHelp_Click(sender As Object, e As EventArgs) Handles BTN_ViscCorrectionHelp.Click
    Dim HelpStr As New Text.StringBuilder
    HelpStr.AppendLine("Applies the ANSI/HI 9.6.7 Guideline for Effects of Liquid Viscosity on Rotodynamic Pump Performance.")
    HelpStr.AppendLine()
    HelpStr.AppendLine("The Guideline characterizes pump performance based on the 'B' Parameter. 'B' is a dimensionless value formed via combination of the Specific Speed and Reynolds Number. It characterizes the performance under water conditions. Therefore, to correct water performance to viscous performance, the water BEP must be provided.")
    HelpStr.AppendLine()
    HelpStr.AppendLine("If efficiency/power data is provided water BEP can be calculated automatically. If no efficiency/power data is provided, then you must specify water BEP directly, or assume that the pump is operating at BEP.")
    HelpStr.AppendLine()
    HelpStr.AppendLine("If you are sizing a pump, 'Assume Pump is Operating at BEP' is selected.")
    ShowMessage(HelpStr, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.ViscosityCorrection)
  End Sub

#Region "Open/Load Form"



#End Region

#Region "Graphics Arrow"
  ''' <summary>
  ''' List of graphic drawing functions used to draw arrows and circles.
  ''' </summary>
  Friend Class GraphicsArrow
    ''' <summary>
    ''' Selects whether DrawArrow fills a straight tail and head or draws an ellipse plus the head
    ''' polygon.
    ''' </summary>
    Private arrowType As ArrowTypeEnum
    ''' <summary>
    ''' Three points of the head triangle, passed to FillPolygon as they are.
    ''' </summary>
    Private arrHead(2) As Point
    ''' <summary>
    ''' Holds the straight arrow's tail rectangle, or the bounding box of the ellipse for circle
    ''' arrows; SetCircle and SetArrowTail both overwrite it.
    ''' </summary>
    Private arrTail As Rectangle
    Private arrColor As Color
    Private arrColorAlpha As Integer
    ''' <summary>
    ''' Solid brush used for the head in every case, and for the tail when no gradient is active or
    ''' when dashes are drawn.
    ''' </summary>
    Private fillBrush As Brush
    Private thickness As Integer
    Private gradBrush As Brush
    ''' <summary>
    ''' Set by the gradient overload of SetArrowColor and cleared by the single-colour overload; it
    ''' decides whether DrawArrow uses gradBrush for the tail or the circle pen.
    ''' </summary>
    Private gradient As Boolean = False
    Enum ArrowTypeEnum
      arrowTypeStraight
      arrowTypeCircle
    End Enum
    Enum ArrowGradientOrientationEnum
      arrowOrientLeftToRight
      arrowOrientRightToLeft
    End Enum

    ''' <summary>
    ''' Default shape is a black straight arrow pointing right: a 10 by 3 tail from (0,5), then a
    ''' head whose tip is at (14,6), four pixels past the tail's end at x=10.
    ''' </summary>
    Public Sub New()
      arrowType = ArrowTypeEnum.arrowTypeStraight
      arrColor = Color.Black
      arrColorAlpha = 255
      'Tail
      arrTail = New Rectangle(New Point(0, 5), New Size(10, 3))
      'Head
      arrHead(0) = New Point(11, 3)
      arrHead(1) = New Point(11, 9)
      arrHead(2) = New Point(14, 6)
      thickness = 1
      ' Built at once so DrawArrow works without a prior SetArrowColor call.
      fillBrush = New SolidBrush(Color.FromArgb(arrColorAlpha, arrColor))
    End Sub

    ''' <summary>
    ''' If you don't provide an alpha the arrow is always drawn fully opaque!
    ''' </summary>
    ''' <param name="colorIn"></param>
    ''' <param name="alphaIn"></param>
    ''' <remarks></remarks>
    Public Sub SetArrowColor(ByVal colorIn As Color, Optional ByVal alphaIn As Integer = 255)
      ' Makes a new solid fill brush from alphaIn and the colour and turns gradient mode off, so a
      ' later DrawArrow uses only solid fills.
      arrColor = colorIn
      If alphaIn > 255 Then
        arrColorAlpha = 255
      ElseIf alphaIn < 0 Then
        arrColorAlpha = 0
      End If
      arrColorAlpha = alphaIn
      gradient = False
      ' Each old brush is disposed before it is replaced, so repeated colour changes do not pile
      ' up undisposed GDI brushes.
      If fillBrush IsNot Nothing Then fillBrush.Dispose()
      fillBrush = New SolidBrush(Color.FromArgb(alphaIn, arrColor))
    End Sub
    ''' <summary>
    ''' Builds a linear gradient over the current tail and a solid brush for the head. The head
    ''' takes the colour at the arrow-head end: color2In for left-to-right, color1In otherwise.
    ''' </summary>
    Public Sub SetArrowColor(ByVal color1In As Color, ByVal color2In As Color, ByVal gradientType As System.Drawing.Drawing2D.LinearGradientMode, ByVal gradientorientation As ArrowGradientOrientationEnum, Optional ByVal alphaIn As Integer = 255)
      If gradientorientation = ArrowGradientOrientationEnum.arrowOrientLeftToRight Then
        arrColor = color2In
      Else
        arrColor = color1In
      End If
      If alphaIn > 255 Then
        arrColorAlpha = 255
      ElseIf alphaIn < 0 Then
        arrColorAlpha = 0
      End If
      arrColorAlpha = alphaIn
      gradient = True
      ' The gradient rectangle is worked out from arrTail as it is now, so call SetArrowTail or
      ' SetCircle first if the tail moves. For the default tail (0,5,10,3) it gives X=-2, Y=3,
      ' width 15, height 8.
      Const scaleFac As Integer = 2 'Modify this to scale the gradient rectangle (DO NOt USE NEGATIVES)
      Dim gradientRect As New Rectangle(New Point(arrTail.X - scaleFac, arrTail.Y - scaleFac), New Size(arrTail.Width + scaleFac + 3, arrTail.Height + scaleFac + 3))
      If gradBrush IsNot Nothing Then gradBrush.Dispose()
      ' The gradient colours are used as given; alphaIn affects only the solid head brush.
      gradBrush = New Drawing2D.LinearGradientBrush(gradientRect, color1In, color2In, gradientType)
      If fillBrush IsNot Nothing Then fillBrush.Dispose()
      fillBrush = New SolidBrush(Color.FromArgb(alphaIn, arrColor))
    End Sub
    ''' <summary>
    ''' Replaces the tail geometry only; an existing gradient brush keeps the rectangle it was built
    ''' with.
    ''' </summary>
    Public Sub SetArrowTail(ByVal tailIn As Rectangle)
      arrTail = tailIn
    End Sub
    Public Sub SetArrowHead(ByVal P1 As Point, ByVal P2 As Point, ByVal P3 As Point)
      arrHead(0) = P1
      arrHead(1) = P2
      arrHead(2) = P3
    End Sub
    Public Sub SetThickness(ByVal thicknessIn As Integer)
      thickness = thicknessIn
    End Sub
    ''' <summary>
    ''' Use to set the size of a circle
    ''' </summary>
    ''' <param name="location">The location of the circle center</param>
    ''' <param name="diamIn">The diamater of the circle</param>
    ''' <remarks></remarks>
    Public Sub SetCircle(ByVal location As Point, ByVal diamIn As Integer)
      ' The point becomes the top-left corner of the bounding rectangle, so the drawn centre is
      ' the point plus half the diameter on each axis.
      arrTail = New Rectangle(location, New Size(diamIn, diamIn))
    End Sub
    ''' <summary>
    ''' Use to define the x and y diameter of a circle seperately
    ''' </summary>
    ''' <param name="XDiamIn"></param>
    ''' <param name="YDiamIn"></param>
    ''' <remarks></remarks>
    Public Sub SetCircle(ByVal location As Point, ByVal XDiamIn As Integer, ByVal YDiamIn As Integer)
      arrTail = New Rectangle(location, New Size(XDiamIn, YDiamIn))
    End Sub
    Public Sub SetArrowType(ByVal arrTypeIn As ArrowTypeEnum)
      arrowType = arrTypeIn
    End Sub

    ''' <summary>
    ''' Straight arrows fill the tail, then the head; circle arrows fill the head, then draw a
    ''' rotated ellipse outline. Dashed only changes how the tail or outline is drawn.
    ''' </summary>
    Public Sub DrawArrow(ByVal graphicsObj As System.Drawing.Graphics, Optional ByVal Dashed As Boolean = False, Optional ByVal numArrowTails As Integer = -1, Optional ByVal DashSpacing As Integer = -1, Optional ByVal rotationDegree As Integer = 1)
      If arrowType = ArrowTypeEnum.arrowTypeStraight Then
        'Dashed Arrows
        If Dashed = True Then
          ' Values of zero or below select defaults: spacing equal to the tail width, and five
          ' tails.
          If DashSpacing <= 0 Then DashSpacing = arrTail.Width
          If numArrowTails <= 0 Then numArrowTails = 5
          ' The loop runs from 0 to numArrowTails inclusive, so the default of 5 draws six dashes.
          ' Each one is shifted by DashSpacing before it is drawn, so with width 10 and default
          ' spacing they sit edge to edge from x=10.
          For t As Integer = 0 To numArrowTails
            ' arrTail.X is advanced in place, so the field keeps the shifted position after the
            ' call returns.
            arrTail.X += DashSpacing
            graphicsObj.FillRectangle(fillBrush, arrTail)
          Next
        Else
          'Solid Arrows
          If gradient = True Then
            graphicsObj.FillRectangle(gradBrush, arrTail)
          Else
            graphicsObj.FillRectangle(fillBrush, arrTail)
          End If
        End If

        ' The head is drawn after the tail so it paints over any overlap.
        graphicsObj.FillPolygon(fillBrush, arrHead)

      ElseIf arrowType = ArrowTypeEnum.arrowTypeCircle Then
        ' The head polygon is drawn before the transform is applied, so it stays unrotated while
        ' the ellipse rotates.
        graphicsObj.FillPolygon(fillBrush, arrHead)
        Dim drawPen As Pen
        If gradient Then
          drawPen = New Pen(gradBrush)
        Else
          drawPen = New Pen(fillBrush)
        End If
        If Dashed = True Then
          drawPen.DashStyle = Drawing2D.DashStyle.Dash
        Else
          drawPen.DashStyle = Drawing2D.DashStyle.Solid
        End If

        ' Thickness affects only the circle outline; straight arrows are filled shapes with no
        ' pen.
        drawPen.Width = thickness
        ' Floor of half the size plus the offset gives the rotation centre; for X=0 and width 15
        ' this is 7.
        Dim xCenter As Single = CSng(Math.Floor(arrTail.Width / 2) + arrTail.X)
        Dim yCenter As Single = CSng(Math.Floor(arrTail.Height / 2) + arrTail.Y)
        ' Saving the state lets Restore undo both translations and the rotation, so later drawing
        ' on the same Graphics is not rotated.
        Dim savedState As Drawing2D.GraphicsState = graphicsObj.Save()
        graphicsObj.TranslateTransform(xCenter, yCenter)
        ' The angle is three degrees per unit of rotationDegree: the default 1 gives 3 degrees,
        ' and 30 gives 90.
        graphicsObj.RotateTransform(rotationDegree * 3)
        graphicsObj.TranslateTransform(-xCenter, -yCenter)
        graphicsObj.DrawEllipse(drawPen, arrTail)
        graphicsObj.Restore(savedState)
        ' A new pen is made and disposed on every call, because its brush, dash style and width
        ' can change between calls.
        drawPen.Dispose()
      End If

    End Sub
  End Class
#End Region

#Region "Enumerations"
  Private Enum dataTypeEnum
    dataTypePerformance
    dataTypeNPSH
    dataTypeEfficiency
  End Enum
  Private Enum pumpDiagramItem
    pumpDiagramFlowForward
    pumpDiagramFlowBack
    pumPDiagramFlowBoth
    pumpDiagramRotForward
    PumpDiagramRotBoth
    pumpDiagramRotBack
    pumpDiagramValve
    pumpDiagramImpeller
    pumpDiagramImpellerCover
  End Enum
  Private Enum pumpformTransientTypeEnum
    transientTypeNone
    transientTypevTime
    transientTypeTrip
    transientTypeStartup
  End Enum
#End Region

#End Region

End Class

  ''' <summary>
  ''' Carries four-quadrant entry settings; -1 in numeric fields and "None" in unit strings mark
  ''' values not yet given.
  ''' </summary>
  Friend Class FourQuadEntryInfo
    Public ns_FlowType As GlobalDeclarations.FlowTypeEnum = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW 'DEFAULT
    Public ns_PressType As GlobalDeclarations.PressureTypeEnum = GlobalDeclarations.PressureTypeEnum.TYPE_HGL 'Default
    Public ns_isFlowPressCustom As Boolean = False
    Public ns_Flow As Single = -1
    Public ns_Pressure As Single = -1
    Public ns_FlowUnits As String = "None"
    Public ns_PressUnits As String = "None"
    Public ns_numStages As Integer = 1
    Public ns_PumpSpeed As Single = -1
    Public ns_ImpMax As Single = -1
    Public ns_ImpAct As Single = -1
    Public ns_impUnits As String = "None"
    ''' <summary>
    ''' Stays fqtBEP unless LoadInfoInto4QInfoObj finds a rated-conditions value it maps to another
    ''' method.
    ''' </summary>
    Public transMethod As FourQuadTransformationTypeEnum = FourQuadTransformationTypeEnum.fqtBEP
    Public trans_Flow As Single = -1
    Public trans_FlowType As GlobalDeclarations.FlowTypeEnum = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW
    Public trans_Pressure As Single = -1
    Public trans_PressType As GlobalDeclarations.PressureTypeEnum = GlobalDeclarations.PressureTypeEnum.TYPE_HGL
    ''' <summary>
    ''' Field initialisers run in declaration order, so this takes trans_Flow's initial value of -1,
    ''' not any later value of trans_Flow.
    ''' </summary>
    Public trans_Tested4QOPFlow As Single = trans_Flow

    Public FilteredCategories As New List(Of FourQuadQualityCategory)
    Public FourQuadSSOPOnEntry As Boolean
    ''' <summary>
    ''' Copies values from FormJctObjIn.JPump. Flow type, pressure type, the custom flag and speed
    ''' are always copied; most other numbers and units are copied only when the source is not -1 or
    ''' "None", so earlier values survive unset source fields.
    ''' </summary>
    Public Sub LoadInfoInto4QInfoObj(ByVal FormJctObjIn As JunctionCommon, ByVal ratedSpeedRPM As Single, ByVal FourQuadSSOPOnEntryIn As Boolean)
      FourQuadSSOPOnEntry = FourQuadSSOPOnEntryIn
      With FormJctObjIn.JPump
        ns_isFlowPressCustom = .InertiaEstimate_isCustom
        ns_FlowType = .InertiaEstimate_FlowType
        ' A rated flow of -1 in the source keeps the current ns_Flow, which is -1 on a new object.
        If .InertiaEstimate_RatedFlow <> -1 Then ns_Flow = .InertiaEstimate_RatedFlow
        If .InertiaEstimate_RatedFlowUnits <> "None" Then ns_FlowUnits = .InertiaEstimate_RatedFlowUnits
        ns_PressType = .InertiaEstimate_PressType
        If .InertiaEstimate_RatedHead <> -1 Then ns_Pressure = .InertiaEstimate_RatedHead
        If .InertiaEstimate_RatedHeadUnits <> "None" Then ns_PressUnits = .InertiaEstimate_RatedHeadUnits
        If .InertiaEstimate_NumStages <> -1 Then ns_numStages = .InertiaEstimate_NumStages
        ' Speed comes from the caller's ratedSpeedRPM, not from the pump's inertia-estimate data.
        ns_PumpSpeed = ratedSpeedRPM
        If .InertiaEstimate_ImpellerMax <> -1 Then ns_ImpMax = .InertiaEstimate_ImpellerMax
        If .InertiaEstimate_ImpellerActual <> -1 Then ns_ImpAct = .InertiaEstimate_ImpellerActual
        ' Impeller units are the one unit field where "None" is written back explicitly rather
        ' than the previous value being kept.
        If .InertiaEstimate_ImpellerUnits <> "None" Then
          ns_impUnits = .InertiaEstimate_ImpellerUnits
        Else
          ns_impUnits = "None"
        End If
        ' Only rated-conditions values 0 and 2 are mapped; any other value leaves transMethod
        ' unchanged.
        Select Case FormJctObjIn.JPump.FourQuadRatedConditions
          Case 0
            transMethod = FourQuadTransformationTypeEnum.fqtSSOP
          ' For value 2, a transform flow type of 0 selects BEP and any other flow type selects a
          ' custom transform.
          Case 2
            If .FourQuadEntry_TransformFlowType = 0 Then
              transMethod = FourQuadTransformationTypeEnum.fqtBEP
            Else
              transMethod = FourQuadTransformationTypeEnum.fqtCustom
            End If
        End Select
        ' Transform flow and pressure types are copied on every call, whatever transMethod was
        ' chosen.
        trans_FlowType = .FourQuadEntry_TransformFlowType
        trans_PressType = .FourQuadEntry_TransformPressureType
        If .FourQuadEntry_TransformFlow <> -1 Then trans_Flow = .FourQuadEntry_TransformFlow
        If .FourQuadEntry_TransformPressure <> -1 Then trans_Pressure = .FourQuadEntry_TransformPressure
        If .FourQuadEntry_TransformTestedOP <> -1 Then trans_Tested4QOPFlow = .FourQuadEntry_TransformTestedOP
      End With
    End Sub
  End Class
