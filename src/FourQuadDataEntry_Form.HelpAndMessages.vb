' Gives the four-quadrant pump data entry form its help texts, option and filter reactions, and
' small formatting and unit helpers. Help buttons build explanatory text and pass it, with a
' matching help topic, to ShowMessage. Angle-type options and dataset filters redraw graphs or
' reload the dataset list. They do this only while loadFlag is false, so setting controls during
' loading triggers no redraws. The test-point text box and trackbar share _4QOPTestPoint, and each
' accepted entry refreshes the comparison graphs.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic
Imports ImpulsePro

Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on the CheckedChanged handlers below can attach
    ''' to these two options.
    ''' </summary>
    Public WithEvents OPT_AngleType_A As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AngleType_B As System.Windows.Forms.RadioButton

#Region "Help Control"
    ''' <summary>
    ''' Explains how a similar dataset is chosen and passes the FourQuad_Selection topic with the
    ''' message.
    ''' </summary>
    Private Sub BTN_Help_4QSource_Click(sender As System.Object, e As System.EventArgs)
        Dim Message As String
        Message = "Raw Four Quadrant Data are often unavailable for any given pump." + vbCrLf + vbCrLf +
        "Instead, it is common practice to select an existing Four Quadrant Data Set that closely matches the behavior of the pump. This represents a SIMILAR pump." + vbCrLf + vbCrLf +
        "Data sets are grouped by apparent quality. Sensitivity studies are strongly suggested, especially when using non-preferred curves." + vbCrLf + vbCrLf +
        "The similarity of pumps is commonly measured with specific speed, and as a result the Four Quadrant Data Sets are listed corresponding to this metric." + vbCrLf + vbCrLf +
        "If raw Four Quadrant data is available, they should be entered by choosing User Specified from this list to achieve the most accurate results." + vbCrLf + vbCrLf +
        "Recent studies suggest that additional metrics be considered including comparison of curves in the normal operating zone (this comparison is provided below in the graphing area), and impacts on initial and final steady-state conditions for the user’s various operating cases."
        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.FourQuad_Selection, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub

    ''' <summary>
    ''' The message contrasts the two dimensional reference point choices. It is tied to the
    ''' FourQuad_Reference_Point topic.
    ''' </summary>
    Private Sub BTN_Help_TransMeth_Click(sender As Object, e As System.EventArgs)
        Dim Message As String
        Message = "The Dimensional Reference Point (DRP) is of critical importance to how the Four Quadrant Data Set is applied in the simulation." + vbCrLf + vbCrLf +
        "The Best Efficiency Point (BEP) option will dimensionalize the Four Quadrant Data Set by using the calculated BEP of the Standard Pump Curve. This is the traditional method for applying Four Quadrant data. This option will, however, introduce differences in Steady-State predictions at flows other than BEP." + vbCrLf + vbCrLf +
        "The Steady-State Operating Point option will run the steady-state simulation using the Standard Pump Curve. Then, the resulting operating point is used to dimensionalize the Four Quadrant Data Set. This allows the steady-state solution to be more accurate. The disadvantage of this method is that it distorts the Four Quadrant Curve. Flows far from BEP introduce severe distortion, causing significant impact on transient simulation results even though steady results are accurate." + vbCrLf + vbCrLf +
        "For either option, it is highly recommended to visually compare the shape of the resulting Four Quadrant Curve to the Standard Pump Curve (this comparison is provided below in the graphing area), and to run the model with both choices if the impact is not clear."

        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.FourQuad_Reference_Point, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub
    ''' <summary>
    ''' Describes the specific-speed estimate flyout and passes the FourQuad_Data_Suggestion topic.
    ''' </summary>
    Private Sub BTN_Help_EstNs_Click(sender As System.Object, e As System.EventArgs)
        Dim Message As String
        Message = "A similar Four Quadrant Data Set is typically chosen by correlating to pump specific speed." + vbCrLf + vbCrLf +
        "This flyout will estimate the specific speed of the pump based on the Standard Pump Curve. With this estimate, the closest corresponding Four Quadrant Data Set can be automatically selected." + vbCrLf + vbCrLf +
        "Keep in mind that the suggested Four Quadrant Data Set may not always be the best choice. It is good practice to visually compare nearby Four Quadrant Data Sets with the Standard Pump Curve."

        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.FourQuad_Data_Suggestion, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub

    ''' <summary>
    ''' The select button is usable only while the suggested-set label shows text. Clearing the
    ''' label disables it again.
    ''' </summary>
    Private Sub LBL_Ns_SuggestedSet_TextChanged(sender As Object, e As EventArgs)
        If LBL_Ns_SuggestedSet.Text = "" Then
            BTN_Est_Select.Enabled = False
        Else
            BTN_Est_Select.Enabled = True
        End If
    End Sub
#End Region


#Region "Message Control"

    ''' <summary>
    ''' Runs only for the option that becomes checked. Switching from B to A raises CheckedChanged
    ''' on both options, but only this one redraws, so each switch redraws once.
    ''' </summary>
    Private Sub OPT_AngleType_A_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_AngleType_A.CheckedChanged
        If Not loadFlag Then
            If OPT_AngleType_A.Checked = True Then
                DrawAndTransfer4QGraph(8)
                DrawAllCompareGraphs()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the A handler, so whichever option is selected, the graphs are redrawn once.
    ''' </summary>
    Private Sub OPT_AngleType_B_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_AngleType_B.CheckedChanged
        If Not loadFlag Then
            If OPT_AngleType_B.Checked = True Then
                DrawAndTransfer4QGraph(8)
                DrawAllCompareGraphs()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the help file at the selection topic, with no message box.
    ''' </summary>
    Private Sub BTN_Help_Click(sender As Object, e As EventArgs)
        HelpSource.AFTHelp(HelpSource.HelpEnum.FourQuad_Selection).OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Both filter checkboxes share this handler. Any change rebuilds the dataset list, except
    ''' during loading.
    ''' </summary>
    Private Sub FilterDatSet_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FilterAverage.CheckedChanged, CHK_FilterCaution.CheckedChanged
        If Not loadFlag Then
            Load4QOptionsIntoCombobox()
        End If
    End Sub

    ''' <summary>
    ''' Owner and anchor are set before ShowBeakForm, so the beak points at the given control. The
    ''' popup is resized to 220 by 50 on every call, whatever the message length.
    ''' </summary>
    Private Sub ShowPopupMessage(ByVal Message As String, ByVal Control As System.Windows.Forms.Control, ByVal AnchorType As DevExpress.Utils.Win.PopupToolWindowAnchor)
        FLY_InfoPopup.OwnerControl = Control
        FLY_InfoPopup.Options.AnchorType = AnchorType
        LBL_InfoPopup.Text = Message
        FLY_InfoPopup.Width = 220
        FLY_InfoPopup.Height = 50
        FLY_InfoPopup.ShowBeakForm()
    End Sub

    ''' <summary>
    ''' Accepts a value from 1 to the trackbar maximum and truncates it. For example, "3.7" sets
    ''' both the test point and the trackbar to 3, then redraws. Text that does not parse, or is out
    ''' of range, is replaced with the current trackbar value.
    ''' </summary>
    Private Sub TXT_4QOPTestVal_LostFocus(sender As Object, e As EventArgs)
        Dim TestValue As Single = -1
        If Single.TryParse(TXT_4QOPTestVal.Text, TestValue) Then
            If TestValue >= 1 AndAlso TestValue <= TRK_4QOP.Maximum Then
                _4QOPTestPoint = Math.Floor(TestValue)
                TRK_4QOP.Value = Math.Floor(TestValue)
                DrawAllCompareGraphs()
                Exit Sub
            End If
        End If
        ' Reached only when the entry was rejected, because a valid entry leaves through Exit Sub
        ' above.
        TXT_4QOPTestVal.Text = TRK_4QOP.Value

    End Sub

    ''' <summary>
    ''' Scrolls the grid five rows per wheel notch. Upward scrolling stops once TopRow is below 1,
    ''' and downward scrolling stops once the last row is in view.
    ''' </summary>
    Private Sub GRD_FourQuad_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_FourQuad
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    ''' <summary>
    ''' Larger values get fewer decimals. For example, 250 gives 0, 12.5 gives 1, 3.2 gives 2, and
    ''' 0.5 or any negative value gives 3.
    ''' </summary>
    Private Function GetNumberOfDecimals(ByVal ValueIn As Single) As Integer
        If ValueIn >= 100 Then
            Return 0
        ElseIf ValueIn >= 10 Then
            Return 1
        ElseIf ValueIn >= 1 Then
            Return 2
        Else
            Return 3
        End If
    End Function

    ''' <summary>
    ''' Forwards chart axis changes to the shared quick-graph handler unchanged.
    ''' </summary>
    Private Sub QG_AxisScaleChanged(sender As Object, e As DevExpress.XtraCharts.AxisScaleChangedEventArgs)
        Call QuickGraphAxisChangedEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Maps the flow type to an integer unit family code. Any flow type other than the three tested
    ''' ends the function without a Return, so it yields the Integer default, 0.
    ''' </summary>
    Private Function GetFlowUnitFamily(ByVal FlowTypeIn As FlowTypeEnum) As Integer
        If FlowTypeIn = FlowTypeEnum.TYPE_VOLFLOW Then
            Return 4
        ElseIf FlowTypeIn = FlowTypeEnum.TYPE_MASSFLOW Then
            Return 5
        ElseIf FlowTypeIn = FlowTypeEnum.TYPE_VELOCITY Then
            Return 3
        End If
    End Function

    ''' <summary>
    ''' Only the pressure type gets a nonzero family code. Every other pressure type returns 0.
    ''' </summary>
    Private Function GetPressureUnitFamily(ByVal PressureTypeIn As PressureTypeEnum) As Integer
        If PressureTypeIn = PressureTypeEnum.TYPE_PRESSURE Then
            Return 6
        Else
            Return 0
        End If
    End Function

#End Region
End Class
