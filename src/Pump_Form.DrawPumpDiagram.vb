' Rebuilds the pump form's schematic and its reference-arrow strip as new bitmaps on every call.
' It layers the art in order: pump or tank base, impeller, flow and rotation arrows, cover, then
' elevation and pressure markers, each chosen from the form's option buttons, focus and hover
' flags. For non-MC centrifugal pumps it also redraws the four-quadrant graph, greying the
' quadrants that GetActiveCurveQuadrants reports inactive and outlining the active region in
' dashed red. The new images replace the picture boxes' images, and each old one is disposed
' unless it is a shared graph or the reference image.
Imports System.Drawing.Drawing2D
Partial Class Pump_Form
    Inherits Form

    Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform

    'Pump Bitmaps


    Private Sub DrawPumpDiagram()
        ' VB's Not binds tighter than And, so this exits unless the pump is centrifugal or PAT and
        ' the first specs tab is showing.
        If (Not OPT_Category_Centrifugal.Checked And Not OPT_Category_PAT.Checked) Or TAB_Specs.SelectedIndex <> 0 Then Exit Sub
        Dim boolSubmerged = FRM_SubmergedPump.AFTCheckBox.Checked
        'Create new base Image
        Dim baseImage As New Bitmap(My.Resources.pmpfrm_diagramBlank_306x123)
        'Create graphing object for base image 
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(baseImage)

        ' Drawing goes onto a copy, so the shared reference image stays unmarked and can be reused
        ' on later calls.
        Dim refImage As New Bitmap(CType(reference, Image))
        Dim gref As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(refImage)

        ' The flip, clone and flip-back must stay paired: an unbalanced rotation would leave
        ' refUpperSubIn upside down on alternate redraws.
        refUpperSubIn.RotateFlip(RotateFlipType.Rotate180FlipNone)
        refUpperSubInActive.RotateFlip(RotateFlipType.Rotate180FlipNone)

        ' The previous clones are disposed before being replaced, because each redraw makes new
        ' ones.
        refDepthSub?.Dispose()
        refDepthSubActive?.Dispose()
        refDepthSub = CType(refUpperSubIn.Clone, Bitmap)
        refDepthSubActive = CType(refUpperSubInActive.Clone, Bitmap)

        refUpperSubIn.RotateFlip(RotateFlipType.Rotate180FlipNone)
        refUpperSubInActive.RotateFlip(RotateFlipType.Rotate180FlipNone)

        Dim ur, ul, lr, ll, u As Boolean
        ' The argument order is ur, ul, u, lr, ll, with u third, which differs from the
        ' declaration order.
        GetActiveCurveQuadrants(ur, ul, u, lr, ll)
        'Draw 4 Q Graph
        If Not OPT_HydroModel_MC.Checked And Not OPT_Category_PAT.Checked Then
            Dim pump4QGraph As New Bitmap(CType(My.Resources.pmpfrm_graph4Q, Image))
            Dim gGraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(pump4QGraph)

            'Default Quadrant Box Sizes

            Dim boxSize As New Size(38, 35)
            ' The two 10-pixel middle strips at x=43 overlap the left boxes, which span x=14 to
            ' 51.
            Dim quadURBox As New Rectangle(New Point(53, 10), boxSize)
            Dim quadULBox As New Rectangle(New Point(14, 10), boxSize)
            Dim quadUMBox As New Rectangle(New Point(43, 10), New Size(New Point(10, boxSize.Height)))
            Dim quadLLBox As New Rectangle(New Point(14, 46), boxSize)
            Dim quadLMBox As New Rectangle(New Point(43, 46), New Size(New Point(10, boxSize.Height)))
            Dim quadLRBox As New Rectangle(New Point(53, 46), boxSize)
            Dim greyBrush As New SolidBrush(Color.FromArgb(200, SystemColors.Control))

            If Not ur Then gGraph.FillRectangle(greyBrush, quadURBox)
            If Not ul And Not u Then
                gGraph.FillRectangle(greyBrush, quadULBox)
            ElseIf Not ul And u Then
                ' With only the middle strip active, the left box shrinks from 38 to 29 pixels
                ' wide, ending at x=43, so the grey stops where the middle strip begins.
                quadULBox.Width -= 9
                gGraph.FillRectangle(greyBrush, quadULBox)
            End If
            ' The lr flag controls the left lower box and ll controls the right lower box. The red
            ' outline below uses the same mapping: lr alone gives (14,46).
            If Not lr Then
                gGraph.FillRectangle(greyBrush, quadLLBox)
            Else
                If u Then
                    quadLLBox.Width -= 9
                    gGraph.FillRectangle(greyBrush, quadLLBox)
                End If
            End If
            If Not ll Then gGraph.FillRectangle(greyBrush, quadLRBox)

            Dim redAlpha As Integer = _4qRedBoxHilite
            Dim penRed As New Pen(Color.FromArgb(redAlpha, Color.Red), 1.0F)
            penRed.DashStyle = Drawing2D.DashStyle.Dash
            Dim drawRect As New Rectangle(New Point(0, 0), New Size(0, 0))

            ' The first matching branch wins. For example, ur with ul gives x=14 and width 77, so
            ' it ends at 91, which is the right edge of the upper-right box (53+38). If no branch
            ' matches, drawRect stays 0x0 at the origin.
            If ur And Not ul And Not u Then
                drawRect.Location = New Point(53, 10)
                drawRect.Size = New Size(38, 35)
            ElseIf ur And ul And Not lr Then
                drawRect.Location = New Point(14, 10)
                drawRect.Size = New Size(77, 35)
            ElseIf u And Not lr Then
                drawRect.Location = New Point(43, 10)
                drawRect.Size = New Size(48, 35)
            ElseIf u And lr Then
                drawRect.Location = New Point(43, 10)
                drawRect.Size = New Size(48, 71)
            ElseIf lr And ll Then
                drawRect.Location = New Point(14, 10)
                drawRect.Size = New Size(77, 71)
            ElseIf lr And Not ll Then
                drawRect.Location = New Point(14, 46)
                drawRect.Size = New Size(38, 35)
            End If
            gGraph.DrawRectangle(penRed, drawRect)
            penRed.Dispose()
            greyBrush.Dispose()
            gGraph.Dispose()

            Dim oldGraph As Image = IMG_4Q.Image
            IMG_4Q.Image = pump4QGraph
            ' The three shared graph images are reused elsewhere on the form, so only a throwaway
            ' graph from an earlier call is disposed.
            If oldGraph IsNot manuCurveGraph AndAlso oldGraph IsNot FourQuadGraph AndAlso oldGraph IsNot PATCurveGraph Then oldGraph?.Dispose()

            'MC graph showing only forward rotation
        ElseIf OPT_HydroModel_MC.Checked And OPT_Category_PAT.Checked = False Then
            ' The MC deadhead graph is shown only when backflow is allowed. Otherwise the whole
            ' graph frame is hidden and IMG_4Q is left unchanged.
            If ConfigurationAllowsBackflow() Then
                FRM_DiagGraph.Visible = True

                'Default Manufacturer Curve
                Dim oldGraph As Image = IMG_4Q.Image
                IMG_4Q.Image = My.Resources.pmpfrm_graphMCDeadhead
                If oldGraph IsNot manuCurveGraph AndAlso oldGraph IsNot FourQuadGraph AndAlso oldGraph IsNot PATCurveGraph Then oldGraph?.Dispose()
                ' The picture box takes the manufacturer-curve graph's size, whichever image it
                ' now holds.
                IMG_4Q.Size = manuCurveGraph.Size
            Else
                FRM_DiagGraph.Visible = False
            End If
        End If

        ' When submerged (and not a PAT), the tank and submerged pump are drawn first. The
        ' pressure-method art then goes on top of them.
        If boolSubmerged And OPT_Category_PAT.Checked = False Then
            g.DrawImage(tank, 0, 0)
            g.DrawImage(pumpSub, 0, 0)
            'Draw submerged pressure method
            If OPT_SubmergedPressureType_Head.Checked Then
                g.DrawImage(SubHGL, 0, 0)
            ElseIf OPT_SubmergedPressureType_Pressure.Checked Then
                g.DrawImage(SubGauge, 0, 0)
            ElseIf OPT_SubmergedPressureType_Surface.Checked Then
                ' The surface gauge art is drawn 23 pixels lower than the other pressure art.
                g.DrawImage(SubGaugeSurf, 0, 23)
            End If

            'Draw back of tank
        ElseIf hoverTank And Not boolSubmerged Then
            g.DrawImage(tankDash, 0, 0)
            g.DrawImage(pumpSub, 0, 0)
        Else
            g.DrawImage(pumpImage, 0, 0)

        End If

        'Draw the centrifugal selection
        If OPT_Category_PAT.Checked = False Then
            If OPT_Category_Centrifugal.Checked Then

                ' The impeller is drawn before the impeller cover and the arrows, so they overlap
                ' it. A second Graphics on the same bitmap is used for that first layer.
                If hoverTank = False And FRM_SubmergedPump.AFTChecked = False Then
                    Dim gBackInfo As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(baseImage)
                    DrawPumpDiagramComponent(gBackInfo, pumpDiagramItem.pumpDiagramImpeller, boolSubmerged, False)
                    gBackInfo.Dispose()
                    DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramImpellerCover, boolSubmerged, False)
                End If
            End If

            ' When neither ul nor u is active, only the plain forward-flow arrow is drawn.
            If ((Not ul And Not u)) Then
                DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramFlowForward, boolSubmerged, False)
            End If

            ' When animating, one direction is drawn per frame, chosen by isArrForward, and the
            ' last argument is True. Without animation, a combined two-way arrow is drawn
            ' statically.
            If (ul Or u) Then
                If renderAnim Then
                    If isArrForward Then
                        DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramFlowForward, boolSubmerged, True)
                    Else
                        DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramFlowBack, boolSubmerged, True)
                    End If
                Else
                    DrawPumpDiagramComponent(g, pumpDiagramItem.pumPDiagramFlowBoth, boolSubmerged, False)
                End If
            End If

            If Not lr And Not ll Then
                DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramRotForward, boolSubmerged, False)
            End If

            ' Reverse rotation is shown when either lr or ll is active.
            If lr Or ll Then
                ' This mirrors the flow arrows: isRotForward alternates the direction each
                ' animation frame, and the combined image is used when the diagram is still.
                If renderAnim Then
                    If isRotForward Then
                        DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramRotForward, boolSubmerged, True)
                    Else
                        DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramRotBack, boolSubmerged, True)
                    End If

                Else
                    DrawPumpDiagramComponent(g, pumpDiagramItem.PumpDiagramRotBoth, boolSubmerged, False)

                End If

            End If
        End If

        'Draw the PAT selection
        If OPT_Category_PAT.Checked Then
            ' A PAT always shows reverse flow and reverse rotation, and it passes False for
            ' submerged whatever the checkbox says.
            Dim gBackInfo As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(baseImage)
            DrawPumpDiagramComponent(gBackInfo, pumpDiagramItem.pumpDiagramImpeller, False, False)
            gBackInfo.Dispose()
            DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramImpellerCover, False, False)
            DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramFlowBack, False, False)
            DrawPumpDiagramComponent(g, pumpDiagramItem.pumpDiagramRotBack, False, False)
        End If
        'Draw the front cover of the pump
        Dim gg As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(baseImage)
        ' The cover is drawn after the arrows so it sits on top of them. The submerged cover is
        ' used while hovering over the tank as well.
        If boolSubmerged Or hoverTank Then
            gg.DrawImage(SubCover, 0, 0)
        Else
            gg.DrawImage(pumpCover, New Point(0, 0))
        End If


        ' Focus or hover selects the "Active" variant of each marker. On the reference strip, each
        ' active arrow sits 2 pixels left of its normal one (19 vs 21, 164 vs 166, 280 vs 282).
        If boolSubmerged Or hoverTank Then
            'Adjust the location to draw the input pressure text box reference
            If TXT_SubmergedPressure.Focused Or hoverSubPress Then
                If OPT_SubmergedPressureType_Head.Checked Then
                    gref.DrawImage(arrowRefActive, 19, 0)
                    gg.DrawImage(refUpperHeadActive, 0, 0)
                ElseIf OPT_SubmergedPressureType_Pressure.Checked Then
                    gg.DrawImage(SubGaugeActive, 0, 0)
                ElseIf OPT_SubmergedPressureType_Surface.Checked Then
                    gg.DrawImage(SubGaugeSurfActive, 0, 23)
                End If

            Else
                If OPT_SubmergedPressureType_Head.Checked Then
                    gref.DrawImage(arrowRef, 21, 0)
                    gg.DrawImage(refUpperHead, 0, 0)
                End If
            End If
            'Draw the input submerged pressure reference if the txt_submerged depth has focus.
            If TXT_SubmergedDepth.Focused Or hoverSubDepth Then
                If OPT_SubmergedPressureType_Surface.Checked Then
                    gg.DrawImage(refDepthSubActive, 51, 98)

                    ' Only the cropRectDepth part of the upper-head art is copied, placed at x=50
                    ' at its unscaled size.
                    gg.DrawImage(refUpperHeadActive, New Rectangle(50, 0, cropRectDepth.Width, cropRectDepth.Height), cropRectDepth, GraphicsUnit.Pixel)
                End If
            Else
                If OPT_SubmergedPressureType_Surface.Checked Then
                    gg.DrawImage(refDepthSub, 51, 98)

                    gg.DrawImage(refUpperHead, New Rectangle(50, 0, cropRectDepth.Width, cropRectDepth.Height), cropRectDepth, GraphicsUnit.Pixel)
                End If
            End If

            If TXT_Elevation.Focused Or hoverInletElev Then
                gref.DrawImage(arrowRefActive, 164, 0)

                ' The submerged inlet marker is drawn at x=2, while the non-submerged one is drawn
                ' at the origin.
                gg.DrawImage(refUpperSubInActive, 2, 0)
            Else
                gref.DrawImage(arrowRef, 166, 0)
                gg.DrawImage(refUpperSubIn, 2, 0)

            End If

            ' The outlet marker and its arrow appear only when the outlet elevation is entered
            ' separately from the inlet.
            If Not CHK_ElevationSame.Checked Then
                If TXT_ElevationOut.Focused Or hoverOutletElev Then
                    gref.DrawImage(arrowRefActive, 280, 0)
                    gg.DrawImage(refUpperOutActive, 0, 0)
                Else
                    gref.DrawImage(arrowRef, 282, 0)
                    gg.DrawImage(refUpperOut, 0, 0)
                End If
            End If
        Else
            If TXT_Elevation.Focused Or hoverInletElev Then
                gref.DrawImage(arrowRefActive, 19, 0)
                gg.DrawImage(refUpperInActive, 0, 0)
            Else
                gref.DrawImage(arrowRef, 21, 0)

                gg.DrawImage(refUpperIn, 0, 0)
            End If
            If Not CHK_ElevationSame.Checked Then
                ' This outlet logic matches the submerged branch, so changes to one usually need
                ' the same change in the other.
                If TXT_ElevationOut.Focused Or hoverOutletElev Then
                    gref.DrawImage(arrowRefActive, 280, 0)
                    gg.DrawImage(refUpperOutActive, 0, 0)
                Else
                    gref.DrawImage(arrowRef, 282, 0)
                    gg.DrawImage(refUpperOut, 0, 0)
                End If
            End If
        End If

        'Draw the close velocity frame

        If OPT_Category_PAT.Checked = False Then
            ' The valve goes on the front layer, so it sits over the cover. It is drawn when the
            ' close-velocity option is checked or hovered.
            If FRM_CloseVelocity.AFTChecked Or hoverValve Then
                DrawPumpDiagramComponent(gg, pumpDiagramItem.pumpDiagramValve, boolSubmerged, False)
            End If
        End If

        ' The Graphics objects are released before the bitmaps are handed to the picture boxes.
        g.Dispose()
        gg.Dispose()
        gref.Dispose()
        Dim oldDiagram As Image = IMG_Diagram.Image
        Dim oldReference As Image = IMG_DiagramReference.Image
        IMG_Diagram.Image = baseImage
        IMG_DiagramReference.Image = refImage
        ' The previous diagram is always a bitmap made here, so it is disposed unconditionally.
        ' The previous reference image is disposed only if it is a copy, never the shared
        ' original.
        oldDiagram?.Dispose()
        If oldReference IsNot reference Then oldReference?.Dispose()
    End Sub

    ''' <summary>
    ''' Declared WithEvents so handlers can attach to this group box. DrawPumpDiagram reads its
    ''' AFTChecked state.
    ''' </summary>
    Public WithEvents FRM_CloseVelocity As AFTCheckedGroupBox
End Class
