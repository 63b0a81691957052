' Handles the interactive parts of the check valve form's dynamic performance chart and its data
' grids. On each repaint of the chart, connector lines are drawn from annotation anchor points
' through DrawLinePoint, and the combo box selection decides which lines are highlighted. The
' expand button and clicks on the chart switch the chart between filling its parent and the bounds
' stored in the button's Tag. The five grids scroll five rows per mouse wheel notch. Ctrl+V in the
' Cv versus theta grid goes to the shared paste routine, and double-clicking the help label opens
' the help home page.
Option Compare Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Views.Grid
Imports NationalInstruments
Imports System.Runtime.InteropServices
Imports AFT.RTF
Imports C1.Win

Partial Class CheckValve_Form
    Inherits System.Windows.Forms.Form

    Private Enum meditGridTypeEnum
        meditGridTypeMultipliers
        meditGridTypeCvTheta
        meditGridTypeOpenClosing
    End Enum

    Private Enum transientTypeEnum
        transientTypeOpening
        transientTypeClosing
    End Enum

    ''' <summary>
    ''' Connector lines are drawn by hand on every repaint, one for each annotation positioned by
    ''' relative position, and annotations with any other shape position are skipped. If an
    ''' exception occurs, the lines not yet drawn are skipped for that repaint.
    ''' </summary>
    Private Sub GRA_DynPerformance_CustomPaint(sender As Object, e As CustomPaintEventArgs) Handles GRA_DynPerformance.CustomPaint
        'draw lines to annotations
        Try
            Dim Diagram1 As XYDiagram = GRA_DynPerformance.Diagram
            For Each an As TextAnnotation In GRA_DynPerformance.AnnotationRepository
                If TypeOf an.ShapePosition Is RelativePosition Then
                    Dim Ang As Single = CType(an.ShapePosition, RelativePosition).Angle
                    Dim ptlen As Single = CType(an.ShapePosition, RelativePosition).ConnectorLength
                    ' The connector length is cut by 12 pixels, and by 10 more unless 360 minus
                    ' the angle falls between 590 and 700.
                    ptlen -= 12
                    If 360 - Ang < 590 Or 360 - Ang > 700 Then ptlen -= 10 'apply fudge factor for most angles
                    ' The anchor's axis values are cast to Single and mapped to pixel coordinates
                    ' in the control, which become the start point of the line.
                    Dim ptX As Single = CType(CType(CType(an.AnchorPoint, PaneAnchorPoint).AxisXCoordinate, AxisCoordinate).AxisValue, Single)
                    Dim ptY As Single = CType(CType(CType(an.AnchorPoint, PaneAnchorPoint).AxisYCoordinate, AxisCoordinate).AxisValue, Single)
                    Dim pt As ControlCoordinates = CType(Diagram1, XYDiagram2D).DiagramToPoint(ptX, ptY)
                    If an.Visible And an.ConnectorStyle Then
                        ' With the first combo entry selected, every connector is purple.
                        ' Otherwise only the annotation whose text matches the selected name is
                        ' purple, and the rest are drawn in light gray.
                        If CMB_DynPerformance.SelectedIndex = 0 Then
                            DrawLinePoint(e.Graphics, pt.Point, Ang, ptlen, System.Drawing.Pens.Purple)
                        Else
                            ' Line breaks are stripped so that a label split over several lines
                            ' can still match the single-line name in the list.
                            If an.Text.Replace(Constants.vbCrLf, "") = CMB_DynPerformance.AFTListSelectedNameText Then
                                DrawLinePoint(e.Graphics, pt.Point, Ang, ptlen, System.Drawing.Pens.Purple)
                            Else
                                DrawLinePoint(e.Graphics, pt.Point, Ang, ptlen, System.Drawing.Pens.Gainsboro)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub DrawLinePoint(ByVal e As System.Drawing.Graphics, ByVal pt As PointF, ByVal angle As Single, ByVal length As Single, pn As System.Drawing.Pen)
        e.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' The angle is measured counter-clockwise and converted to radians, which makes up
        ' negative on screen. For example, angle 90 and length 20 give 270 degrees, with cos 0 and
        ' sin -1, so the line ends 20 pixels straight above pt.
        angle = ((360 - angle) * 0.01745329252)
        Dim pt1 As New PointF(CSng(pt.X + Cos(angle) * length), CSng(pt.Y + Sin(angle) * length))
        e.DrawLine(pn, pt, pt1)
    End Sub

    Private Sub btn_GRA_DynPerformanceExpand_Click(sender As System.Object, e As System.EventArgs) Handles btn_GRA_DynPerformanceExpand.Click
        ' The Tag holds two points: element 0 is the chart's normal location and element 1 is its
        ' normal width and height.
        Dim GRA_DynPointLocations() As Point = btn_GRA_DynPerformanceExpand.Tag

        ' If the chart is at its normal location, it is enlarged to fill its parent. Any other
        ' location is treated as expanded, and the normal bounds are restored.
        If GRA_DynPerformance.Location.Equals(GRA_DynPointLocations(0)) Then
            GRA_DynPerformance.SetBounds(0, 0, GRA_DynPerformance.Parent.Size.Width, GRA_DynPerformance.Parent.Size.Height)
            btn_GRA_DynPerformanceExpand.Image = My.Resources.chevrondown
            ToolTip1.SetToolTip(btn_GRA_DynPerformanceExpand, "Collapse Graph")
            GRA_DynPerformance.BringToFront()
        Else
            GRA_DynPerformance.SetBounds(GRA_DynPointLocations(0).X, GRA_DynPointLocations(0).Y, GRA_DynPointLocations(1).X, GRA_DynPointLocations(1).Y)
            btn_GRA_DynPerformanceExpand.Image = My.Resources.chevronup
            ToolTip1.SetToolTip(btn_GRA_DynPerformanceExpand, "Expand Graph")
            GRA_DynPerformance.BringToFront()
        End If

    End Sub

    Private Sub GRA_DynPerformance_Click(sender As System.Object, e As System.EventArgs) Handles GRA_DynPerformance.Click
        Dim GRA_DynPointLocations() As Point = btn_GRA_DynPerformanceExpand.Tag

        ' A click on the chart only collapses an expanded chart. At the normal location it does
        ' nothing, and unlike the button it does not bring the chart to the front.
        If GRA_DynPerformance.Location.Equals(GRA_DynPointLocations(0)) Then
        Else
            GRA_DynPerformance.SetBounds(GRA_DynPointLocations(0).X, GRA_DynPointLocations(0).Y, GRA_DynPointLocations(1).X, GRA_DynPointLocations(1).Y)
            btn_GRA_DynPerformanceExpand.Image = My.Resources.chevronup
            ToolTip1.SetToolTip(btn_GRA_DynPerformanceExpand, "Expand Graph")
        End If
    End Sub

    ''' <summary>
    ''' Each wheel notch moves the grid by five rows, whatever the size of Delta. Scrolling up
    ''' requires TopRow to be at least 1, and scrolling down requires rows below the visible area.
    ''' The four handlers that follow use the same rule.
    ''' </summary>
    Private Sub GRD_Constants_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_Constants.MouseWheel
        With GRD_Constants
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_CvVsTheta_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_CvVsTheta.MouseWheel
        With GRD_CvVsTheta
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_LossMultiplier_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_LossMultiplier.MouseWheel
        With GRD_LossMultiplier
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_ClosingTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_ClosingTransient.MouseWheel
        With GRD_TransientData_ClosingTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_OpeningTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_OpeningTransient.MouseWheel
        With GRD_TransientData_OpeningTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_CvVsTheta_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_CvVsTheta.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then


            ' Focus leaves the grid's cell editor before the paste routine runs on the grid.
            BTN_EditCvThetaGrid.Focus()

            SpecWindowPasteMultipliers(GRD_CvVsTheta, False)

        End If
    End Sub
    Private Sub LBL_LayersInfoHelp_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LBL_LayersInfoHelp.MouseDoubleClick
        AFTHelp(HelpEnum.Home).OpenHelpFile()
    End Sub


End Class
