' Draws the parts of the pump diagram (impeller, impeller cover, flow arrows, rotation arrows and
' valve) onto a Graphics object, and keeps the hover flags, quadrant flags and fixed-condition
' layout that drive that drawing. DrawPumpDiagramComponent is the entry point: it picks an alpha,
' then chooses images, arrow geometry and colors from the form's checkboxes, the hover flags and
' the animation step fields (animStepRot, animStepTranslate and others). The mouse enter and leave
' handlers only set or clear those hover flags; the drawing code reads them when it next runs.
' GetActiveCurveQuadrants turns the pump category, close-velocity setting and back-rotation
' checkbox into five quadrant flags. The fixed-flow option handler relabels and resizes the sizing
' controls, then reloads the transient grid headers and periodic graph.
Imports System.Drawing.Drawing2D

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform
    Implements iSpecWinCurveData

    ''' <summary>
    ''' Its AFTChecked state picks the impeller bitmap and its offset in the diagram, and decides
    ''' whether hovering shows the dashed outline.
    ''' </summary>
    Public WithEvents FRM_ImpellerRatio As AFTCheckedGroupBox
    ''' <summary>
    ''' Its text is parsed in GetActiveCurveQuadrants; the sign of the close velocity picks which
    ''' quadrants are active.
    ''' </summary>
    Public WithEvents TXT_CloseVelocity As System.Windows.Forms.TextBox
    Public WithEvents LBL_AssignedFlowPressure As System.Windows.Forms.Label
    Public WithEvents FRM_AssignedFlowPressure As System.Windows.Forms.GroupBox


    ''' <summary>
    ''' Draws one diagram item per call. Submerged, or the hoverTank flag, switches to the tank and
    ''' shaft layout, which hides the lower-left arrows and the cover. Fade only affects the alpha
    ''' passed to the arrow colors. For PumpDiagramRotBoth the method calls itself once to draw the
    ''' forward rotation arrow first.
    ''' </summary>
    Private Sub DrawPumpDiagramComponent(ByVal g As System.Drawing.Graphics, ByVal component As pumpDiagramItem, ByVal Submerged As Boolean, ByVal Fade As Boolean)
        'This function will appropriately draw the designated component to the graphics object (g)
        Dim vertices(2) As Point 'temporary poit array
        Dim Alpha As Integer 'used for fading animation

        'Set appropriate Alpha value for fade
        If Fade Then
            ' Rotation items fade on their own step counter (animStepRotFade); every other item
            ' uses animStepArrowFade. Both are used directly as a 0–255 alpha.
            If component = pumpDiagramItem.pumpDiagramRotForward Or component = pumpDiagramItem.pumpDiagramRotBack Or component = pumpDiagramItem.PumpDiagramRotBoth Then
                Alpha = animStepRotFade
            Else
                Alpha = animStepArrowFade
            End If
        Else
            Alpha = 255 'Fully opaque
        End If
        Select Case component
            Case pumpDiagramItem.pumpDiagramImpeller
                If OPT_Category_PAT.Checked Then 'Pump as turbine
                    'Set impeller
                    Dim bp = impellerFull
                    'Impeller is not centered in circle, therefore we must calculate where its center would be
                    'Draw the appropriate rendering
                    Dim sx As Single = 72, sy As Single = 18
                    ' Rotates about the bitmap's centre. For example, with a 60-pixel-wide bitmap
                    ' at sx = 72, X = 30 + 72 = 102. The turbine case always turns the negative
                    ' way, at three degrees per animation step.
                    If renderAnim Then
                        'rotate with paintobject
                        Dim X = CSng(System.Math.Floor(bp.Width / 2) + sx)
                        Dim Y = CSng(System.Math.Floor(bp.Height / 2) + sy)
                        g.TranslateTransform(X, Y)
                        g.RotateTransform(CSng((-animStepRot * 3)))
                        g.TranslateTransform(-X, -Y)
                        'draw to panel
                        g.DrawImage(bp, New Point(CInt(sx), CInt(sy)))
                    Else
                        'draw to panel
                        g.DrawImage(bp, New Point(CInt(sx), CInt(sy)))
                    End If

                Else 'Pump as pump
                    ' The trimmed impeller (ratio checked) sits at (82, 29), and the full one sits
                    ' at (72, 18). Hovering without the ratio checked also uses the inner offset
                    ' for bp, but that branch draws fixed images instead of bp.
                    Dim bp As Bitmap
                    If FRM_ImpellerRatio.AFTChecked Then
                        bp = impeller
                    Else
                        bp = impellerFull
                    End If
                    Dim sx As Single, sy As Single
                    ' Or does not short-circuit here; both operands are plain Boolean reads, so
                    ' the result is the same.
                    If FRM_ImpellerRatio.AFTChecked Or hoverImpeller Then
                        sx = 82
                        sy = 29
                    Else
                        sx = 72
                        sy = 18
                    End If
                    If renderAnim Then
                        ' While hovering over an unchecked impeller-ratio box, the full impeller
                        ' is drawn with the dashed outline on top and is not rotated, even during
                        ' animation.
                        If hoverImpeller And (Not FRM_ImpellerRatio.AFTChecked) Then
                            g.DrawImage(impellerFull, New Point(72, 18))
                            g.DrawImage(impellerDash, New Point(82, 29))
                        Else
                            ' Same rotate-about-centre step as the turbine case. For example,
                            ' animStepRot = 10 gives 30 degrees.
                            Dim X = CSng(System.Math.Floor(bp.Width / 2) + sx)
                            Dim Y = CSng(System.Math.Floor(bp.Height / 2) + sy)
                            g.TranslateTransform(X, Y)
                            ' The impeller turns forward when forward rotation is set, or when
                            ' back rotation is prevented. Otherwise it turns the other way.
                            If isRotForward Or CHK_PreventBackRotation.Checked Then
                                g.RotateTransform(CSng(animStepRot * 3))
                            Else
                                g.RotateTransform(CSng((-animStepRot * 3)))
                            End If
                            g.TranslateTransform(-X, -Y)
                            g.DrawImage(bp, New Point(CInt(sx), CInt(sy)))
                        End If
                    Else
                        If hoverImpeller And (Not FRM_ImpellerRatio.AFTChecked) Then
                            g.DrawImage(impellerFull, New Point(72, 18))
                            g.DrawImage(impellerDash, New Point(82, 29))
                        Else
                            g.DrawImage(bp, New Point(CInt(sx), CInt(sy)))
                        End If

                    End If

                End If

            Case pumpDiagramItem.pumpDiagramImpellerCover
                ' The cover image comes from resources on every call and is disposed by Using
                ' right after drawing. It is skipped in the submerged/tank view.
                If Not Submerged And Not hoverTank Then
                    'Set holding image
                    Using bp As System.Drawing.Bitmap = My.Resources.pmpfrm_diagramImpellerCover
                        'Draw to panel
                        g.DrawImage(bp, New Point(0, 0))
                    End Using
                End If

            ' The lower arrow near y = 61 is only drawn outside the tank view. The upper arrow
            ' near y = 21 is drawn in both views.
            Case pumpDiagramItem.pumpDiagramFlowForward
                If Not Submerged And Not hoverTank Then
                    'Draw appropriate straight arrow
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                    arrow.SetArrowHead(New Point(69, 56), New Point(75, 62), New Point(69, 68))
                    If renderAnim Then
                        ' While animating, the tail is a short 6×3 dash that slides right with
                        ' animStepTranslate. For example, a step of 20 puts it at x = 17. The
                        ' static tail is a 58-pixel bar from x = 15 with a green-to-lime gradient.
                        arrow.SetArrowTail(New Rectangle(New Point(-3 + animStepTranslate, 61), New Size(6, 3)))
                        arrow.SetArrowColor(Color.LimeGreen, Alpha)
                        arrow.DrawArrow(g, True, 5, 12, 1)
                    Else
                        arrow.SetArrowTail(New Rectangle(New Point(15, 61), New Size(58, 3)))
                        arrow.SetArrowColor(Color.Green, Color.LimeGreen, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                        arrow.DrawArrow(g, False, -1, -1, 1)
                    End If
                End If
                arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                If Submerged Or hoverTank Then
                    arrow.SetArrowHead(New Point(216, 15), New Point(216, 29), New Point(222, 22))
                Else
                    arrow.SetArrowHead(New Point(216, 15), New Point(216, 29), New Point(222, 22))
                End If
                ' A solid colour is set first, and it is only replaced by the gradient in the
                ' static branch. Animated arrows therefore stay solid LimeGreen at the fade alpha.
                arrow.SetArrowColor(Color.LimeGreen, Alpha)
                If renderAnim Then
                    ' The upper animated dash starts at x = 155 and moves right by
                    ' animStepTranslate, the same step as the lower one, so both arrows advance
                    ' together.
                    arrow.SetArrowTail(New Rectangle(New Point(155 + animStepTranslate, 21), New Size(6, 3)))
                    arrow.DrawArrow(g, True, 5, 12, 1)
                Else
                    arrow.SetArrowTail(New Rectangle(New Point(165, 21), New Size(55, 3)))
                    arrow.SetArrowColor(Color.Green, Color.LimeGreen, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                    arrow.DrawArrow(g, False, -1, -1, 1)
                End If

            ' Reverse flow mirrors the forward case. Heads point left, colours are orange to
            ' coral, and the animated dashes move left by subtracting animStepTranslate.
            Case pumpDiagramItem.pumpDiagramFlowBack
                'Draw appropriate straight arrow
                If Not Submerged And Not hoverTank Then
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                    arrow.SetArrowHead(New Point(27, 56), New Point(21, 62), New Point(27, 68))
                    arrow.SetArrowColor(Color.Orange, Alpha)
                    If renderAnim Then
                        ' The lower reverse dash starts at x = -3 and moves left, so it draws off
                        ' the panel's left edge as the step grows.
                        arrow.SetArrowTail(New Rectangle(New Point(-3 - animStepTranslate, 61), New Size(6, 3)))
                        arrow.DrawArrow(g, True, 5, 12, 1)
                    Else
                        arrow.SetArrowTail(New Rectangle(New Point(15, 61), New Size(58, 3)))
                        arrow.SetArrowColor(Color.Orange, Color.Coral, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientRightToLeft, Alpha)
                        arrow.DrawArrow(g, False, -1, -1, 1)
                    End If
                End If
                'Inlet flow upper arrow
                'Drvaw appropriate straight arrow
                arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                arrow.SetArrowHead(New Point(175, 16), New Point(175, 28), New Point(169, 22))
                arrow.SetArrowColor(Color.Orange, Alpha)
                If renderAnim Then
                    arrow.SetArrowTail(New Rectangle(New Point(165 - animStepTranslate, 21), New Size(6, 3)))
                    arrow.DrawArrow(g, True, 5, 12, 1)
                Else
                    ' The static upper reverse tail is a 54-pixel bar from x = 170, with the
                    ' gradient running right to left.
                    arrow.SetArrowTail(New Rectangle(New Point(170, 21), New Size(54, 3)))
                    arrow.SetArrowColor(Color.Orange, Color.Coral, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientRightToLeft, Alpha)
                    arrow.DrawArrow(g, False, -1, -1, 1)
                End If

            ' Both-ways flow is never animated. It draws four static arrows: green right-pointing
            ' ones, and orange left-pointing ones a few pixels lower, so each pair sits side by
            ' side instead of overlapping.
            Case pumpDiagramItem.pumPDiagramFlowBoth
                If Not Submerged And Not hoverTank Then
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                    arrow.SetArrowHead(New Point(67, 55), New Point(73, 61), New Point(67, 67))
                    arrow.SetArrowTail(New Rectangle(New Point(34, 59), New Size(37, 3)))
                    arrow.SetArrowColor(Color.Green, Color.LimeGreen, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                    arrow.DrawArrow(g, False, -1, -1, 1)
                End If
                'Draw appropriate straight arrow
                arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                ' The upper green arrow is drawn in every view; only the lower-left pair depends
                ' on the tank view.
                arrow.SetArrowHead(New Point(214, 15), New Point(220, 21), New Point(214, 27))
                arrow.SetArrowTail(New Rectangle(New Point(181, 19), New Size(37, 3)))
                arrow.SetArrowColor(Color.Green, Color.LimeGreen, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                arrow.DrawArrow(g, False, -1, -1, 1)
                'Draw appropriate straight arrow
                If Not Submerged And Not hoverTank Then
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                    arrow.SetArrowHead(New Point(29, 57), New Point(23, 63), New Point(29, 69))
                    arrow.SetArrowTail(New Rectangle(New Point(25, 63), New Size(37, 3)))
                    arrow.SetArrowColor(Color.Orange, Color.Coral, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientRightToLeft, Alpha)
                    arrow.DrawArrow(g, False, -1, -1, 1)
                End If
                'Draw appropriate straight arrow
                arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeStraight)
                arrow.SetArrowHead(New Point(176, 17), New Point(169, 23), New Point(176, 29))
                arrow.SetArrowTail(New Rectangle(New Point(172, 23), New Size(37, 3)))
                arrow.SetArrowColor(Color.Orange, Color.Coral, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientRightToLeft, Alpha)
                arrow.DrawArrow(g, False, -1, -1, 1)
            ' In the tank view, the forward rotation is an elliptical arc around the shaft. The
            ' shaft images are layered between two arc passes.
            Case pumpDiagramItem.pumpDiagramRotForward
                If Submerged Or hoverTank Then
                    ' The first pass draws the whole ellipse behind the shaft. The second pass
                    ' (start 0, sweep 180) covers the lower half, because GDI+ angles run
                    ' clockwise from the x axis, so that half lies over the shaft images.
                    DrawGradientArc(g, New Rectangle(New Point(88, 15), New Size(60, 20)), Color.Green, Color.LimeGreen, New Rectangle(New Point(91, 15), New Size(50, 20)), 180, 360)
                    ' draw up arrow
                    g.DrawImage(SubShaft, 0, 0)
                    ' The rotating shaft overlay starts 6 pixels left of the shaft image and moves
                    ' right with animStepSubShaftRot.
                    g.DrawImage(SubShaftRot, -6 + animStepSubShaftRot, 0)
                    DrawGradientArc(g, New Rectangle(New Point(88, 15), New Size(60, 20)), Color.Green, Color.LimeGreen, New Rectangle(New Point(91, 15), New Size(50, 20)), 0, 180)
                    ' draw down arrow
                    vertices(0) = New Point(CInt(IIf(renderAnim, 100 + animStepRotTranslate, 113)), 30)
                    vertices(1) = New Point(CInt(IIf(renderAnim, 106 + animStepRotTranslate, 120)), 36)
                    vertices(2) = New Point(CInt(IIf(renderAnim, 100 + animStepRotTranslate, 113)), 42)
                    ' The triangle's alpha comes from animStepSubRotFade, not from Alpha. It
                    ' therefore fades on the submerged rotation counter even when Fade is False.
                    FillSolidPolygon(g, System.Drawing.Color.FromArgb(animStepSubRotFade, Color.LimeGreen), vertices)
                Else
                    'Draw appropriate rotational arrow
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeCircle)
                    If Submerged Or hoverTank Then
                        arrow.SetArrowHead(New Point(156, 64), New Point(150, 58), New Point(162, 58))
                        arrow.SetCircle(New Point(90, 15), 50, 20)
                    Else
                        arrow.SetArrowHead(New Point(156, 64), New Point(150, 58), New Point(162, 58))
                        arrow.SetCircle(New Point(77, 23), 78)
                    End If
                    If renderAnim Then
                        arrow.SetArrowColor(Color.LimeGreen, Alpha)
                    Else
                        arrow.SetArrowColor(Color.Green, Color.LimeGreen, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                    End If
                    arrow.SetThickness(3)
                    arrow.DrawArrow(g, renderAnim, -1, -1, animStepRot)
                End If

            ' Back rotation repeats the forward layout in orange and coral. The shaft overlay
            ' moves left with -animStepSubShaftRot, and the triangle points left.
            Case pumpDiagramItem.pumpDiagramRotBack
                If Submerged Or hoverTank Then
                    DrawGradientArc(g, New Rectangle(New Point(88, 15), New Size(60, 20)), Color.Orange, Color.Coral, New Rectangle(New Point(91, 15), New Size(50, 20)), 180, 360)
                    ' draw up arrow
                    g.DrawImage(SubShaft, 0, 0)
                    g.DrawImage(SubShaftRot, -animStepSubShaftRot, 0)
                    DrawGradientArc(g, New Rectangle(New Point(88, 15), New Size(60, 20)), Color.Orange, Color.Coral, New Rectangle(New Point(91, 15), New Size(50, 20)), 0, 180)
                    ' draw down arrow
                    vertices(0) = New Point(CInt(IIf(renderAnim, 132 - animStepRotTranslate, 120)), 30)
                    vertices(1) = New Point(CInt(IIf(renderAnim, 126 - animStepRotTranslate, 113)), 36)
                    vertices(2) = New Point(CInt(IIf(renderAnim, 132 - animStepRotTranslate, 120)), 42)
                    FillSolidPolygon(g, System.Drawing.Color.FromArgb(animStepSubRotFade, Color.Orange), vertices)
                Else
                    'Draw appropriate rotational arrow
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeCircle)
                    If Submerged Or hoverTank Then
                        arrow.SetArrowHead(New Point(155, 58), New Point(148, 64), New Point(162, 64))
                        arrow.SetCircle(New Point(90, 15), 50)
                    Else
                        arrow.SetArrowHead(New Point(155, 58), New Point(148, 64), New Point(162, 64))
                        arrow.SetCircle(New Point(77, 24), 78)
                    End If
                    If renderAnim Then
                        arrow.SetArrowColor(Color.Orange, Alpha)
                    Else
                        arrow.SetArrowColor(Color.Orange, Color.Coral, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                    End If
                    arrow.SetThickness(3)
                    ' The negated animStepRot is passed so the circular arrow advances in the
                    ' opposite sense to the forward one.
                    arrow.DrawArrow(g, renderAnim, -1, -1, -animStepRot)
                End If
            ' In the tank view, both directions are shown as two static ellipses at y = 15 (green)
            ' and y = 40 (orange), each drawn in two passes around the shaft image. Fixed
            ' triangles sit on them, with no animation offsets.
            Case pumpDiagramItem.PumpDiagramRotBoth
                If Submerged Or hoverTank Then
                    DrawGradientArc(g, New Rectangle(New Point(88, 15), New Size(60, 20)), Color.Green, Color.LimeGreen, New Rectangle(New Point(91, 15), New Size(50, 20)), 180, 360)
                    DrawGradientArc(g, New Rectangle(New Point(88, 40), New Size(60, 20)), Color.Orange, Color.Coral, New Rectangle(New Point(91, 40), New Size(50, 20)), 180, 360)
                    ' draw up arrow
                    g.DrawImage(SubShaft, 0, 0)
                    DrawGradientArc(g, New Rectangle(New Point(88, 15), New Size(60, 20)), Color.Green, Color.LimeGreen, New Rectangle(New Point(91, 15), New Size(50, 20)), 0, 180)
                    DrawGradientArc(g, New Rectangle(New Point(88, 40), New Size(60, 20)), Color.Orange, Color.Coral, New Rectangle(New Point(91, 40), New Size(50, 20)), 0, 180)

                    ' draw down arrow 1
                    vertices(0) = New Point(112, 30)
                    vertices(1) = New Point(120, 36)
                    vertices(2) = New Point(112, 42)
                    FillSolidPolygon(g, Color.LimeGreen, vertices)
                    ' draw down arrow 2
                    vertices(0) = New Point(120, 54)
                    vertices(1) = New Point(112, 60)
                    vertices(2) = New Point(120, 66)
                    FillSolidPolygon(g, Color.Orange, vertices)
                Else
                    ' Outside the tank view, the forward arrow is drawn first by a recursive call
                    ' with Fade False, so it is fully opaque. The orange reverse arrow is then
                    ' drawn on a smaller circle inside it.
                    DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramRotForward, Submerged, False)
                    arrow.SetArrowType(GraphicsArrow.ArrowTypeEnum.arrowTypeCircle)
                    If renderAnim Then
                        ' The animated orange arrow uses alpha 255 rather than Alpha, so it does
                        ' not fade. DrawArrow is called with animation off, so it stays still.
                        arrow.SetArrowColor(Color.Orange, 255)
                    Else
                        arrow.SetArrowColor(Color.Orange, Color.Coral, LinearGradientMode.Horizontal, GraphicsArrow.ArrowGradientOrientationEnum.arrowOrientLeftToRight, Alpha)
                    End If
                    If Submerged Or hoverTank Then
                        arrow.SetArrowHead(New Point(145, 58), New Point(138, 64), New Point(152, 64))
                        arrow.SetCircle(New Point(100, 25), 30)
                    Else
                        arrow.SetArrowHead(New Point(145, 58), New Point(138, 64), New Point(152, 64))
                        arrow.SetCircle(New Point(87, 33), 58)
                    End If
                    arrow.SetThickness(3)
                    arrow.DrawArrow(g, False, -1, -1, 1)
                End If
            ' The dashed valve image shows only while hovering and while close velocity is
            ' unchecked. The submerged valve images are used when the tank is hovered or the
            ' submerged box is checked.
            Case pumpDiagramItem.pumpDiagramValve
                If hoverValve And Not FRM_CloseVelocity.AFTChecked Then
                    If hoverTank Or FRM_SubmergedPump.AFTChecked Then
                        g.DrawImage(SubValveDash, 0, 0)
                    Else
                        g.DrawImage(valveDash, New Point(0, 0))
                    End If
                Else
                    If hoverTank Or FRM_SubmergedPump.AFTChecked Then
                        g.DrawImage(SubValve, 0, 0)
                    Else
                        g.DrawImage(valve, New Point(0, 0))
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The pen is 3 pixels wide and takes a horizontal gradient across gradRect, which is wider
    ''' than arcRect. For example, a 60-wide gradient from x = 88 and an arc from x = 91 to 141
    ''' means the arc ends sit at 3/60 and 53/60 of the way from c1 to c2. The brush and pen are
    ''' disposed by Using.
    ''' </summary>
    Private Sub DrawGradientArc(ByVal g As System.Drawing.Graphics, ByVal gradRect As Rectangle, ByVal c1 As Color, ByVal c2 As Color, ByVal arcRect As Rectangle, ByVal startAngle As Single, ByVal sweepAngle As Single)
        Using br As New LinearGradientBrush(gradRect, c1, c2, LinearGradientMode.Horizontal), p As New Pen(br, 3)
            g.DrawArc(p, arcRect, startAngle, sweepAngle)
        End Using
    End Sub

    ''' <summary>
    ''' The brush is created and disposed on each call.
    ''' </summary>
    Private Sub FillSolidPolygon(ByVal g As System.Drawing.Graphics, ByVal c As Color, ByVal pts() As Point)
        Using br As New SolidBrush(c)
            g.FillPolygon(br, pts)
        End Using
    End Sub

    ''' <summary>
    ''' All five flags are ByRef outputs, and every path assigns each of them before returning. The
    ''' pump-as-turbine category wins over all other settings and enables only Q3.
    ''' </summary>
    Private Sub GetActiveCurveQuadrants(ByRef Q1 As Boolean, ByRef Q2 As Boolean, ByRef Q2Valve As Boolean, ByRef Q3 As Boolean, ByRef Q4 As Boolean)
        'This function will set flags relative to the quadrant the pump is operating in
        ' - Q1 is upper right quadrant in normal flow (forward pumping)
        ' - Q2 is upper left quadrant
        ' - Q2Valve is upper left quadrant overextended into top right quadrant at negative frequency
        ' - Q3 is lower left quadrant (reverse flow, positive frequency due to negative pressure differential)
        ' - Q4 is lower right quadrant (reverse flow, negative frequency due to positive pressure differential)

        'Initialize flags
        Q2Valve = False

        If OPT_Category_PAT.Checked Then
            'Pump as turbine is checked
            Q1 = False
            Q2 = False
            Q2Valve = False
            Q3 = True
            Q4 = False
            Exit Sub
        End If

        ' Text that is not numeric is treated like a non-negative velocity, leaving only Q1
        ' active. A value of zero takes the same path as a positive value.
        If FRM_CloseVelocity.AFTChecked Then
            'Valve close velocity program is active
            'If valve close velocity is negative, set flags to run valve in 
            ' both directions and disable impeller in reverse direction;
            'If close velocity is positive, disable flow in torque 
            ' (there is no torque until some pressure is built up across the valve)
            'If close velocity is 0, disable all flow
            If Not IsNumeric(TXT_CloseVelocity.Text) Then
                Q1 = True
                Q2 = False
                Q2Valve = False
                Q3 = False
                Q4 = False
                Exit Sub
            End If
            ' A negative velocity, for example -0.5, enables Q1 and Q2Valve. Q3 and Q4 are enabled
            ' together unless back rotation is prevented.
            If CDbl(TXT_CloseVelocity.Text) >= 0 Then
                Q1 = True
                Q2 = False
                Q2Valve = False
                Q3 = False
                Q4 = False
            Else
                Q1 = True
                Q2 = False
                Q2Valve = True
                'Check if user prevents back-rotation (backwards impeller flow)
                If CHK_PreventBackRotation.Checked Then
                    Q3 = False
                    Q4 = False
                Else
                    Q3 = True
                    Q4 = True
                End If
            End If

        Else
            'Flow (flow rate or flow vs time) is checked
            'Set all flow quadrants functional
            Q1 = True
            Q2 = True
            Q2Valve = False
            'Check if user prevents back-rotation (backwards impeller flow)
            If CHK_PreventBackRotation.Checked Then
                Q3 = False
                Q4 = False
            Else
                Q3 = True
                Q4 = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Any exception from disposing controls is swallowed, so the form still closes.
    ''' </summary>
    Private Sub FrmClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Call CommonControls.DisposeControls(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This sets the flag that makes the valve draw dashed, provided close velocity is unchecked.
    ''' </summary>
    Private Sub FRM_CloseVelocityCHK_MouseEnter()
        'Set flags to illustrate component
        hoverValve = True
    End Sub

    Private Sub FRM_CloseVelocityCHK_MouseLeave()
        'Set flags to un-illustrate component
        hoverValve = False
    End Sub

    ''' <summary>
    ''' This sets the flag that makes the impeller draw with its dashed trimmed outline, provided
    ''' the ratio box is unchecked.
    ''' </summary>
    Private Sub FRM_ImpellerRatioCHK_MouseEnter()
        'Set flags to illustrate component
        hoverImpeller = True
    End Sub

    Private Sub FRM_ImpellerRatioCHK_MouseLeave()
        'Set flags to un-illustrate component
        hoverImpeller = False
    End Sub

    ''' <summary>
    ''' The tank view is only previewed for centrifugal pumps. For other categories the flag is left
    ''' as it was.
    ''' </summary>
    Private Sub FRM_SubmergedCHK_MouseEnter()
        'Set flags to illustrate component
        'Check that pump category is a centrifugal pump
        If OPT_Category_Centrifugal.Checked Then
            hoverTank = True
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' This clears the flag unconditionally, whatever the pump category.
    ''' </summary>
    Private Sub FRM_SubmergedCHK_MouseLeave()
        'Set flags to un-illustrate component
        hoverTank = False
    End Sub

    ''' <summary>
    ''' These textbox handlers are wired with Handles. Each one sets its flag while the cursor is
    ''' over the box and clears it on leave.
    ''' </summary>
    Private Sub TXT_Elevation_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Elevation.MouseEnter
        'Set flags to illustrate component
        hoverInletElev = True
    End Sub

    Private Sub TXT_Elevation_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Elevation.MouseLeave
        'Set flags to un-illustrate component
        hoverInletElev = False
    End Sub

    Private Sub TXT_ElevationOut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ElevationOut.MouseEnter
        'Set flags to illustrate component
        hoverOutletElev = True
    End Sub

    Private Sub TXT_ElevationOut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ElevationOut.MouseLeave
        'Set flags to un-illustrate component
        hoverOutletElev = False

    End Sub

    Private Sub TXT_SubmergedPressure_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SubmergedPressure.MouseEnter
        'Set flags to illustrate component
        hoverSubPress = True
    End Sub

    Private Sub TXT_SubmergedPressure_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SubmergedPressure.MouseLeave
        'Set flags to un-illustrate component
        hoverSubPress = False
    End Sub

    Private Sub TXT_SubmergedDepth_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SubmergedDepth.MouseEnter
        'Set flags to illustrate component
        hoverSubDepth = True
    End Sub

    Private Sub TXT_SubmergedDepth_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SubmergedDepth.MouseLeave
        'Set flags to un-illustrate component
        hoverSubDepth = False
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so the early exit limits this work to the
    ''' moment the option becomes checked.
    ''' </summary>
    Private Sub OPT_FixedCond_Fixed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_FixedCond_Fixed.CheckedChanged
        'This routine will change the addition via assigned fixed flow or assigned fixed pressure
        'OPTION_ENTER_QP
        If OPT_FixedCond_Fixed.Checked = False Then Exit Sub
        ' This re-enables the assigned value box and marks it editable again, around the highlight
        ' toggle, before relabelling it for flow rate.
        CommonControls.EnableTextBox(TXT_AssignedFlowPressure, True, False, False)
        TXT_AssignedFlowPressure.ReadOnly = False
        ToggleHighlightTwice()
        TXT_AssignedFlowPressure.ReadOnly = False
        LBL_AssignedFlowPressure.Text = "Steady Flow Rate:"
        'Change transient radio buttons
        Dim oldTransImage As Image = OPT_Trans_vTime.Image
        OPT_Trans_vTime.Image = New Bitmap((My.Resources.pmpfrm_transTimeFlow))
        If oldTransImage IsNot Nothing Then oldTransImage.Dispose()
        LBL_trans_vTime.Text = "Flow vs. Time"
        ' This moves the transient label and hides the periodic graph and controls, which do not
        ' apply in the fixed-flow layout.
        LBL_trans_vTime.Left = 102
        FRM_PeriodicGraph.Visible = False
        PNL_FixedCond_PeriodicControls.Visible = False
        FRM_PumpSizing.Height = 170
        FRM_AssignedFlowPressure.Height = 70
        ' Slurry mode needs wider boxes (400/420 against 280/300). The inner frame is kept 20
        ' pixels narrower than its container in both cases.
        If SlurryMode() <> slurryModeEnum.slurryModeOFF Then
            FRM_AssignedFlowPressure.Width = 400
            FRM_PumpSizing.Width = 420
        Else
            FRM_AssignedFlowPressure.Width = 280
            FRM_PumpSizing.Width = 300
        End If
        ' This must follow the height change, so that Bottom reflects the new 170-pixel frame and
        ' the submerged frame sits directly below it.
        FRM_SubmergedPump.Top = FRM_PumpSizing.Bottom
        ' The grid is cleared only when the user switches modes, not while loading, so data loaded
        ' with the form is kept.
        If LoadFlag = False Then
            GRD_TransientData_FirstTransient.Clear()
        End If
        ' Headers are reloaded after the mode switch so they match flow-versus-time data, and the
        ' periodic graph is then refreshed.
        Call LoadTransientGridHeaders() 'Load headers for transient data
        Call UpdatePeriodicFlowGraph()

    End Sub

End Class
