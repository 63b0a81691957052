' Lays out the reservoir page of Tank_Form to match the chosen tank model, liquid-surface
' reference and pipe location basis. UpdateReservoirFormLayout reads three groups of option
' buttons and joins one text fragment from each into a key. A Select Case on that key picks the
' diagram images, moves and retitles frames and labels through SetControlAppearanceProperties, and
' shows or hides the tank geometry controls. It then sets up the pipe depth box, the details
' button and the same-elevation check box from the pipe count of JctObj(CurrentJctIndex). Option
' Compare Text makes the key matching below case-insensitive.
Option Compare Text

Imports System.Resources
Imports Northwoods.Go
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSpreadsheet

Partial Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' Rebuilds the layout from the current option button states each time it runs, so it can be
    ''' called repeatedly. Infinite-tank branches also force the Absolute surface option on, which
    ''' changes the key the next call builds.
    ''' </summary>
    Private Sub UpdateReservoirFormLayout()
        ' should be called from UpdateJctObjHash only
        ' so don't need to do check about form usage.
        ' This routine makes the tank form look pretty.


        If CurrentJctIndex = 0 And Not (FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Or FormUsage = specwinUsageEnum.specwinUsageCustomJctEdit) Then
            Exit Sub
        End If

        ' Each of the three strings stays Nothing if none of its option buttons is checked.
        ' Concatenating Nothing adds nothing, so the key loses that fragment and no named Case
        ' matches it.
        Dim TmpTankStr As String ' Used in select case command to determine the type of Form to display
        Dim TmpSurfaceTypeStr As String ' Used in select case command to determine the type of Form to display
        Dim TmpDepthTypeStr As String ' Used in select case command to determine the type of Form to display

        ' The checks run in sequence without ElseIf, so if more than one model option were checked
        ' the last one tested would win.
        If OPT_ReservoirModel_FiniteClosed.Checked = True Then
            TmpTankStr = "FiniteClosed_"
        End If

        If OPT_ReservoirModel_FiniteOpen.Checked = True Then
            TmpTankStr = "FiniteOpen_"
        End If

        If OPT_ReservoirModel_InfiniteReservoir.Checked = True Then
            TmpTankStr = "InfiniteTank_"
        End If


        ' Only two surface options are tested. If neither is checked, the fragment is missing and
        ' every finite-model key falls to Case Else.
        If OPT_LiquidSurfaceType_Absolute.Checked = True Then
            TmpSurfaceTypeStr = "LiquidLevelFromDatum_"
        End If

        If OPT_LiquidSurfaceType_HeightFromBottom.Checked = True Then
            TmpSurfaceTypeStr = "LiquidLevelFromTankBottom_"
        End If

        ' Unlike the other two fragments, this one always gets a value: anything other than a
        ' checked Elevation option counts as depth.
        If OPT_DepthType_Elevation.Checked = True Then
            TmpDepthTypeStr = "PipeElevation"
        Else
            TmpDepthTypeStr = "PipeDepth"
        End If
        ' One loop variable is shared by every branch's walk over the FRM_Polytropic child
        ' controls.
        Dim ctl As Control
        'Modify the GUI based on what tank model has been selected..

        Select Case TmpTankStr & TmpSurfaceTypeStr & TmpDepthTypeStr


            ' All four closed-tank branches share one layout and differ only in the diagram image
            ' and in wording ("Depth" against "Elevation"). A change to one usually needs copying
            ' to the other three.
            Case "FiniteClosed_LiquidLevelFromDatum_PipeDepth"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromDatum_PipeDepth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea
                ' Closed tanks enlarge FRM_Polytropic to 358 by 125 at 360,5 and title it for gas
                ' thermodynamics. All of its child controls are then made visible.
                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, , "Tank Gas Thermodynamics")

                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = True
                Next

                ' In every closed-tank branch the surface pressure box and its units list sit at
                ' 177,22 and 249,22, and the sixth argument is 1.
                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, , , 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, , , 1, "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                ' The check box caption follows the depth/elevation fragment of the key, keeping
                ' it in step with LBL_PipeDepthUnits below.
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Depth Units:")

                ' Finite tanks show the tank height and bottom controls, the tank area frame and
                ' both surface-type options. The infinite branches hide these same controls, so
                ' these lines restore them after a switch back from an infinite model.
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                ' Finite models put the reference elevation label at x 476. The infinite and
                ' fallback layouts move it to x 570.
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            Case "FiniteClosed_LiquidLevelFromDatum_PipeElevation"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromDatum_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea

                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, , "Tank Gas Thermodynamics")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = True
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, , , 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, , , 1, "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Elevation Units:")

                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            Case "FiniteClosed_LiquidLevelFromTankBottom_PipeDepth"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromTankBottom_PipeDepth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea

                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, , "Tank Gas Thermodynamics")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = True
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, , , 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, , , 1, "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Depth Units:")

                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            Case "FiniteClosed_LiquidLevelFromTankBottom_PipeElevation"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromTankBottom_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea

                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, , "Tank Gas Thermodynamics")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = True
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, , , 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, , , 1, "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Elevation Units:")

                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")


            ' The four open-tank branches share one layout. Like the closed ones, they differ only
            ' in the diagram image and in depth/elevation wording.
            Case "FiniteOpen_LiquidLevelFromDatum_PipeDepth"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromDatum_PipeDepth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea

                ' Open tanks shrink FRM_Polytropic to a 185 by 50 frame at 502,80 retitled "Liquid
                ' Surface Pressure". Every child control is hidden by the loop that follows.
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                ' These two calls run after the hiding loop, so what they set on the surface
                ' pressure controls is not overwritten by it. They move the controls to 9,21 and
                ' 81,21 and, unlike the closed-tank branches, leave the sixth argument out.
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Depth Units:")

                ' None of the finite branches sets FRM_VariableTankDiagram.Visible. After an
                ' infinite model has hidden it, it keeps that state here unless other code changes
                ' it.
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            Case "FiniteOpen_LiquidLevelFromDatum_PipeElevation"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromDatum_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea

                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Elevation Units:")

                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            Case "FiniteOpen_LiquidLevelFromTankBottom_PipeDepth"

                ' The resource name here has an extra underscore ("Pipe_Depth") compared with the
                ' key, and it is used as named.
                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromTankBottom_Pipe_Depth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Depth Units:")

                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True

                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            Case "FiniteOpen_LiquidLevelFromTankBottom_PipeElevation"

                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromTankBottom_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, , , 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Elevation Units:")

                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True

                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True

                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, , , 1, "No Text")

            ' For an infinite tank the surface reference does not change the layout, so both
            ' surface keys share this branch and the datum diagram.
            Case "InfiniteTank_LiquidLevelFromDatum_PipeDepth", "InfiniteTank_LiquidLevelFromTankBottom_PipeDepth"

                ' IMG_VariableTankAreaDiagram is not set for infinite tanks, because its frame is
                ' hidden at the end of this branch.
                IMG_ReservoirDiagram.Image = My.Resources.InfiniteTank_LiquidLevelFromDatum_PipeDepth

                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                ' With no tank geometry shown, the pipe frames move up to y 211 and y 183, 36
                ' pixels above their finite-tank positions of 247 and 219. The check box moves
                ' from 272 to 237.
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 211, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 183, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 237, , , 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Depth Units:")

                FRM_TankHeight.Visible = False
                LBL_TankHeight.Visible = False
                LBL_TankBottom.Visible = False
                TXT_TankBottom.Visible = False
                CMB_TankBottomUnits.Visible = False

                FRM_TankArea.Visible = False
                ' Forcing Absolute before hiding both surface options leaves a defined surface
                ' choice. On the next call the key therefore always carries
                ' "LiquidLevelFromDatum_" while an infinite model stays selected.
                OPT_LiquidSurfaceType_Absolute.Checked = True
                OPT_LiquidSurfaceType_Absolute.Visible = False
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = False
                SetControlAppearanceProperties(LBL_ReferenceElev, 570, 370, , , 1, "No Text")

                FRM_VariableTankDiagram.Visible = False

            ' Same hiding as the infinite-depth branch, except for the elevation diagram and
            ' wording.
            Case "InfiniteTank_LiquidLevelFromDatum_PipeElevation", "InfiniteTank_LiquidLevelFromTankBottom_PipeElevation"

                IMG_ReservoirDiagram.Image = My.Resources.InfiniteTank_LiquidLevelFromDatum_PipeElevation

                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                ' In the elevation variant the pipe controls go down rather than up, to y 283, 255
                ' and 309, which is 36 pixels below the finite positions 247, 219 and 272.
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 283, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 255, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 309, , , 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Elevation Units:")

                FRM_TankHeight.Visible = False
                LBL_TankHeight.Visible = False
                LBL_TankBottom.Visible = False
                TXT_TankBottom.Visible = False
                CMB_TankBottomUnits.Visible = False

                FRM_TankArea.Visible = False
                OPT_LiquidSurfaceType_Absolute.Checked = True
                OPT_LiquidSurfaceType_Absolute.Visible = False
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = False
                SetControlAppearanceProperties(LBL_ReferenceElev, 570, 370, , , 1, "No Text")

                FRM_VariableTankDiagram.Visible = False

            ' Reached when any key fragment is missing. For example, with no model option checked
            ' the key is "LiquidLevelFromDatum_PipeDepth", and with Infinite but no surface option
            ' it is "InfiniteTank_PipeDepth".
            Case Else
                ' The fallback takes the infinite-tank depth layout with its own pipe frame
                ' positions. It always uses depth wording, whatever the depth option says.
                IMG_ReservoirDiagram.Image = My.Resources.InfiniteTank_LiquidLevelFromDatum_PipeDepth

                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, , "Liquid Surface Pressure")
                For Each ctl In FRM_Polytropic.Controls
                    ctl.Visible = False
                Next

                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, , , , "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, , , , "No Text")

                SetControlAppearanceProperties(FRM_PipeDepth, 496, 213, , , 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 255, , , 1, "No Text")

                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, , , 1, "No Text")

                SetControlAppearanceProperties(CHK_SamePipeElev, 500, 183, , , 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, , , 1, "Pipe Depth Units:")

                FRM_TankHeight.Visible = False
                LBL_TankHeight.Visible = False
                LBL_TankBottom.Visible = False
                TXT_TankBottom.Visible = False
                CMB_TankBottomUnits.Visible = False

                ' The fallback hides the tank geometry and forces Absolute like the infinite
                ' branches, but it leaves FRM_VariableTankDiagram and IMG_VariableTankAreaDiagram
                ' unchanged.
                FRM_TankArea.Visible = False
                OPT_LiquidSurfaceType_Absolute.Checked = True
                OPT_LiquidSurfaceType_Absolute.Visible = False
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = False
                SetControlAppearanceProperties(LBL_ReferenceElev, 570, 370, , , 1, "No Text")
        End Select

        ' The balance-energy check box is repositioned only when XTSEnabled is False. Otherwise
        ' its placement is left as it was.
        If XTSEnabled = False Then SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 330, 345, , , 1, "No Text")
        ' This pipe-related setup runs after the Select Case, so it takes precedence over any
        ' visibility or position the branches gave BTN_PipeDetails and CHK_SamePipeElev.
        If IsNothing(JctObj(CurrentJctIndex)) Then
            ' With no junction object there are no pipes to edit. The depth box is locked with a
            ' "No Pipes" message, both unit lists are disabled, and the details button and
            ' same-elevation check box are turned off.
            TXT_PipeDepth.ReadOnly = True
            TXT_PipeDepth.Text = "No Pipes"
            CMB_DepthUnits.Enabled = False
            CMB_PipeDepthUnits.Enabled = False
            BTN_PipeDetails.Visible = False
            CHK_SamePipeElev.Enabled = False
        Else ' make sure reservoir has access to proper pipe list 
            ' A junction with zero pipes is locked like the missing-object case. The details
            ' button and check box are not set here because the two tests below hide and disable
            ' them when the count is 0.
            If JctObj(CurrentJctIndex).NumberOfPipes = 0 Then
                TXT_PipeDepth.ReadOnly = True
                TXT_PipeDepth.Text = "No Pipes"
                CMB_DepthUnits.Enabled = False
                CMB_PipeDepthUnits.Enabled = False
            ElseIf (JctObj(CurrentJctIndex).NumberOfPipes > 1) And (CHK_SamePipeElev.Checked = False) Then
                TXT_PipeDepth.ReadOnly = True
                TXT_PipeDepth.Text = "See Table"
            End If

            ' The button's visibility follows TXT_PipeDepth.ReadOnly as it stands now. The
            ' branches above only ever set it True, so for one pipe, or several with the check box
            ' ticked, the button reflects whatever ReadOnly already was. Example: 3 pipes,
            ' unchecked gives ReadOnly True and a count above 0, so the button shows.
            If TXT_PipeDepth.ReadOnly = True And JctObj(CurrentJctIndex).NumberOfPipes > 0 Then
                BTN_PipeDetails.Visible = True
            Else
                BTN_PipeDetails.Visible = False
            End If

            ' A shared elevation only matters with two or more pipes. Example: 2 pipes enables the
            ' check box, while 1 or 0 disables it.
            If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
                CHK_SamePipeElev.Enabled = True
            Else
                CHK_SamePipeElev.Enabled = False
            End If

        End If
    End Sub

End Class
