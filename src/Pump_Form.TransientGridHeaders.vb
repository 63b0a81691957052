' Part of the pump form that builds and uses the two transient-data grids, sets up the
' variable-speed control widgets, flashes the pump configuration button, and switches the form
' into its temporary-object, status and read-only modes. LoadTransientGridHeaders writes each
' grid's header row from the current transient type and the option buttons and unit combos.
' UpdateTransGraph then copies the grid rows into FormJctObj.JPump and reads that same header row
' back as axis labels, so the labels it stores are whatever LoadTransientGridHeaders last wrote.
' ButtonFlash starts TIM_ButtonFlash, and the Tick handler counts flashes in ButtonFlashCount.
' LoadFlag suppresses focus moves and flashing while the form is loading.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform
	
	''' <summary>
	''' Rebuilds the header row, the data-point numbering and the alignment of the transient grids
	''' for CurrentTransientType, then widens narrow value columns. Every branch uses three columns:
	''' a point number, an X value (time or speed) and a Y value whose caption depends on the
	''' selected pump options. Call it again after any option or unit change so the captions stay
	''' current.
	''' </summary>
	Private Sub LoadTransientGridHeaders()
		
		Dim TransientIndex As Integer
		Dim GridIndex As Integer
		Dim Tempf As Single
		Dim i As Integer
		Dim TempGrid As C1FlexGridClassic
		
		' Each transient type fills a different set of grids. FixedXChange and HCL fill both grids
		' identically, Startup fills only the second grid, and Shutdown fills only the first. A
		' type with no matching Case changes no headers, but the sizing and minimum-width passes
		' below still run.
		Select Case CurrentTransientType
			Case TransientTypeEnum.FixedXChange
                ' The same header layout is written to both grids; GridIndex only selects which
                ' grid TempGrid points at on each pass.
                For GridIndex = 0 To 1
                    Select Case GridIndex
                        Case 0
                            TempGrid = GRD_TransientData_FirstTransient
                        Case 1
                            TempGrid = GRD_TransientData_SecondTransient
                    End Select
                    ' SetGridMaxRows is called with 1 before the captions and numbering are
                    ' written, so the row-numbering loop below sees the row count that this call
                    ' leaves behind.
                    SetGridMaxRows(TempGrid, 1)
                    With TempGrid

                        .Cols = 3
                        .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")

                        ' The time caption takes its unit text from GetCustomDisplayUnit, using
                        ' the preferred unit stored in ComponentData for the same index.
                        .set_TextMatrix(0, 1, "Time" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(24, ComponentData.ParameterData.PreferredUnits(24)) & ")")
                        ' When GetOption returns 0 for FRM_TransientData, the Y column is entered
                        ' in absolute units and its caption shows the unit from a combo. Any other
                        ' value switches to percent-of-steady-state captions with no unit combo.
                        If GetOption(FRM_TransientData) = 0 Then
                            ' For a pump-curve pump, the Y caption follows the speed mode. Fixed
                            ' speed gives a speed percentage. Variable speed gives the controlled
                            ' quantity in the units of CMB_ControlSetpointUnits, which
                            ' SetupVariableSpeedControls reloads when the control type changes.
                            If OPT_Type_PumpCurve.Checked Then
                                If OPT_Speed_Fixed.Checked Then
                                    .set_TextMatrix(0, 2, "Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")

                                ElseIf OPT_Speed_Variable.Checked Then
                                    If OPT_ControlType_DischargeHead.Checked Then
                                        .set_TextMatrix(0, 2, "Disch. Head" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")

                                    ElseIf OPT_ControlType_DischargePressure.Checked Then

                                        .set_TextMatrix(0, 2, "Disch. Pressure" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")

                                    ElseIf OPT_ControlType_VolumetricFlow.Checked Then
                                        .set_TextMatrix(0, 2, "Vol. Flow" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")

                                    ElseIf OPT_ControlType_MassFlow.Checked Then
                                        .set_TextMatrix(0, 2, "Mass Flow" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")

                                    ElseIf OPT_ControlType_SuctionHead.Checked Then
                                        .set_TextMatrix(0, 2, "Suction Head" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                    ElseIf OPT_ControlType_SuctionPressure.Checked Then
                                        .set_TextMatrix(0, 2, "Suction Pressure" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                    End If
                                End If

                            Else

                                ' For a pump that is not on a curve, the Y caption follows the
                                ' fixed quantity and uses CMB_FlowPressureUnits instead of the
                                ' setpoint unit combo. Fixed compression ratio writes no caption,
                                ' so column 2 keeps whatever header text it already had.
                                If OPT_Type_VolumetricFlowFixed.Checked Then
                                    .set_TextMatrix(0, 2, "Vol. Flow" & vbCrLf & "(" & CMB_FlowPressureUnits.AFTListSelectedNameDisplayText & ")")
                                ElseIf OPT_Type_MassFlowFixed.Checked Then
                                    .set_TextMatrix(0, 2, "Mass Flow" & vbCrLf & "(" & CMB_FlowPressureUnits.AFTListSelectedNameDisplayText & ")")
                                ElseIf OPT_Type_HeadRiseFixed.Checked Then
                                    .set_TextMatrix(0, 2, "Head Rise" & vbCrLf & "(" & CMB_FlowPressureUnits.AFTListSelectedNameDisplayText & ")")
                                ElseIf OPT_Type_PressureRiseFixed.Checked Then
                                    .set_TextMatrix(0, 2, "Pressure Rise" & vbCrLf & "(" & CMB_FlowPressureUnits.AFTListSelectedNameDisplayText & ")")
                                ElseIf OPT_Type_FixedCompressionRatio.Checked Then
                                End If

                            End If
                        Else
                            ' The relative branch repeats the absolute branch's option tests but
                            ' writes "% ... Steady State" captions without units.
                            If OPT_Type_PumpCurve.Checked Then
                                If OPT_Speed_Fixed.Checked Then
                                    .set_TextMatrix(0, 2, "% Speed of" & vbCrLf & "Steady State")

                                ElseIf OPT_Speed_Variable.Checked Then
                                    If OPT_ControlType_DischargeHead.Checked Then
                                        .set_TextMatrix(0, 2, "% Disch. Head" & vbCrLf & "Steady State")

                                    ElseIf OPT_ControlType_DischargePressure.Checked Then

                                        .set_TextMatrix(0, 2, "% Disch. Pressure" & vbCrLf & "Steady State")

                                    ElseIf OPT_ControlType_VolumetricFlow.Checked Then
                                        .set_TextMatrix(0, 2, "% Vol. Flow" & vbCrLf & "Steady State")

                                    ElseIf OPT_ControlType_MassFlow.Checked Then
                                        .set_TextMatrix(0, 2, "% Mass Flow" & vbCrLf & "Steady State")

                                    ElseIf OPT_ControlType_SuctionHead.Checked Then
                                        .set_TextMatrix(0, 2, "% Suction Head" & vbCrLf & "Steady State")
                                    ElseIf OPT_ControlType_SuctionPressure.Checked Then
                                        .set_TextMatrix(0, 2, "% Suction Pressure" & vbCrLf & "Steady State")
                                    End If
                                End If


                            Else

                                If OPT_Type_VolumetricFlowFixed.Checked Then
                                    .set_TextMatrix(0, 2, "% Vol. Flow of" & vbCrLf & "Steady State")
                                ElseIf OPT_Type_MassFlowFixed.Checked Then
                                    .set_TextMatrix(0, 2, "% Mass Flow of" & vbCrLf & "Steady State")
                                ElseIf OPT_Type_HeadRiseFixed.Checked Then
                                    .set_TextMatrix(0, 2, "% Head Rise of" & vbCrLf & "Steady State")
                                ElseIf OPT_Type_PressureRiseFixed.Checked Then
                                    .set_TextMatrix(0, 2, "% Pressure Rise of" & vbCrLf & "Steady State")
                                ElseIf OPT_Type_FixedCompressionRatio.Checked Then
                                End If

                            End If
                        End If

                        ' Numbers the data rows in column 0 starting at 1, so with Rows = 4 the
                        ' cells read 1, 2 and 3. With only the header row (Rows = 1) the loop body
                        ' never runs.
                        For i = 1 To .Rows - 1
                            .set_TextMatrix(i, 0, ToSTR(i))
                        Next i

                        ' Header cells in all three columns are centred and bottom-aligned, so
                        ' two-line captions sit on the same baseline. Below the header, the point
                        ' number is centred and the numeric columns are right-aligned.
                        .set_FixedAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                        .set_FixedAlignment(1, AlignmentSettings.flexAlignCenterBottom)
                        .set_FixedAlignment(2, AlignmentSettings.flexAlignCenterBottom)

                        .set_ColAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                        .set_ColAlignment(1, AlignmentSettings.flexAlignRightBottom)
                        .set_ColAlignment(2, AlignmentSettings.flexAlignRightBottom)

                    End With

                Next GridIndex

            ' HCL reads the same choices through GetOption on the speed and control frames rather
            ' than through individual option buttons. Speed option 0 is fixed and 1 is variable.
            ' Control codes 1 to 6 map to volumetric flow, mass flow, discharge head, discharge
            ' pressure, suction head and suction pressure, the same codes
            ' SetupVariableSpeedControls switches on.
            Case TransientTypeEnum.HCL
                For GridIndex = 0 To 1
                    Select Case GridIndex
                        Case 0
                            TempGrid = GRD_TransientData_FirstTransient
                        Case 1
                            TempGrid = GRD_TransientData_SecondTransient
                    End Select
                    SetGridMaxRows(TempGrid, 1)
                    With TempGrid

                        .Cols = 3
                        .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")

                        .set_TextMatrix(0, 1, "Time" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(24, ComponentData.ParameterData.PreferredUnits(24)) & ")")
                        If GetOption(FRM_TransientData) = 0 Then
                            If OPT_Category_Centrifugal.Checked Then

                                ' Only speed options 0 and 1 write a caption. Any other value
                                ' leaves column 2's header unchanged, as does a control code
                                ' outside 1 to 6.
                                Select Case GetOption(FRM_Speed)

                                    Case 0
                                        .set_TextMatrix(0, 2, "Pump Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")

                                    Case 1
                                        Select Case GetOption(FRM_Control)
                                            Case 3
                                                .set_TextMatrix(0, 2, "Disch. Head" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                            Case 4
                                                .set_TextMatrix(0, 2, "Disch. Pressure" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                            Case 1
                                                .set_TextMatrix(0, 2, "Vol. Flow" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                            Case 2
                                                .set_TextMatrix(0, 2, "Mass Flow" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                            Case 5
                                                .set_TextMatrix(0, 2, "Suction Head" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")
                                            Case 6
                                                .set_TextMatrix(0, 2, "Suction Pressure" & vbCrLf & "(" & CMB_ControlSetpointUnits.AFTListSelectedNameDisplayText & ")")

                                        End Select
                                End Select
                            ElseIf OPT_Category_PD.Checked Then
                                ' A PD pump with periodic fixed conditions (simple or detailed)
                                ' gets a speed caption. In absolute mode it is labelled rpm
                                ' directly rather than with a unit from a combo. Otherwise only
                                ' fixed volumetric or mass flow gets a caption.
                                If OPT_FixedCond_Periodic_Simple.Checked Or OPT_FixedCond_Periodic_Detailed.Checked Then
                                    '''speed
                                    .set_TextMatrix(0, 2, "Pump Speed" & vbCrLf & "(rpm)")
                                Else
                                    If OPT_Type_VolumetricFlowFixed.Checked Then
                                        .set_TextMatrix(0, 2, "Vol. Flow" & vbCrLf & "(" & CMB_FlowPressureUnits.AFTListSelectedNameDisplayText & ")")
                                    ElseIf OPT_Type_MassFlowFixed.Checked Then
                                        .set_TextMatrix(0, 2, "Mass Flow" & vbCrLf & "(" & CMB_FlowPressureUnits.AFTListSelectedNameDisplayText & ")")
                                    End If

                                End If
                            End If

                        Else
                            If OPT_Category_Centrifugal.Checked Then
                                Select Case GetOption(FRM_Speed)
                                    Case 0
                                        .set_TextMatrix(0, 2, "% Speed of" & vbCrLf & "Steady-State")
                                    Case 1
                                        Select Case GetOption(FRM_Control)
                                            Case 3
                                                .set_TextMatrix(0, 2, "% Disch. Head" & vbCrLf & "Steady-State")
                                            Case 4
                                                .set_TextMatrix(0, 2, "% Disch. Pressure" & vbCrLf & "Steady-State")
                                            Case 1
                                                .set_TextMatrix(0, 2, "% Vol. Flow" & vbCrLf & "Steady-State")
                                            Case 2
                                                .set_TextMatrix(0, 2, "% Mass Flow" & vbCrLf & "Steady-State")
                                            Case 5
                                                .set_TextMatrix(0, 2, "% Suction Head" & vbCrLf & "Steady-State")
                                            Case 6
                                                .set_TextMatrix(0, 2, "% Suction Pressure" & vbCrLf & "Steady-State")


                                        End Select
                                End Select


                            ElseIf OPT_Category_PD.Checked Then
                                ' In relative mode the periodic PD case still shows pump speed,
                                ' but with the percent display unit rather than a "% of
                                ' Steady-State" caption.
                                If OPT_FixedCond_Periodic_Simple.Checked Or OPT_FixedCond_Periodic_Detailed.Checked Then
                                    '''speed
                                    .set_TextMatrix(0, 2, "Pump Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")
                                Else
                                    If OPT_Type_VolumetricFlowFixed.Checked Then
                                        .set_TextMatrix(0, 2, "% Vol. Flow of" & vbCrLf & "Steady State")
                                    ElseIf OPT_Type_MassFlowFixed.Checked Then
                                        .set_TextMatrix(0, 2, "% Mass Flow of" & vbCrLf & "Steady State")
                                    End If

                                End If
                            End If



                        End If
                        For i = 1 To .Rows - 1
                            .set_TextMatrix(i, 0, ToSTR(i))
                        Next i

                        .set_FixedAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                        .set_FixedAlignment(1, AlignmentSettings.flexAlignCenterBottom)
                        .set_FixedAlignment(2, AlignmentSettings.flexAlignCenterBottom)

                        .set_ColAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                        .set_ColAlignment(1, AlignmentSettings.flexAlignRightBottom)
                        .set_ColAlignment(2, AlignmentSettings.flexAlignRightBottom)

                    End With

                Next GridIndex

            ' Start-up headers are written only when GetOption on FRM_Event returns 2 or more. For
            ' lower values neither grid's headers change here, though both grids are still resized
            ' below.
            Case TransientTypeEnum.Startup

                'GRD_TransientData_FirstTransient is the curve to which the start-up is added
                'GRD_TransientData_SecondTransient is the start-up curve

                If GetOption(FRM_Event) >= 2 Then 'Only column is to be added to existing curve
                    GridIndex = 0
                    ' The start-up grid's X column is speed and its Y column is driver torque. The
                    ' speed caption and unit follow whichever speed basis is checked: shaft speed
                    ' in rpm, or rated pump speed or synchronous motor speed as a percentage.
                    With GRD_TransientData_SecondTransient

                        .Cols = 3

                        SetGridMaxRows(GRD_TransientData_SecondTransient, 1)

                        .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
                        ' AddParen wraps the torque unit text taken from CMB_TorqueUnits. If none
                        ' of the three speed-basis options is checked, columns 1 and 2 keep their
                        ' previous captions.
                        If OPT_Trans_StartupSpeedShaft.Checked Then


                            .set_TextMatrix(0, 1, "Shaft Speed" & vbCrLf & "(rpm)")
                            .set_TextMatrix(0, 2, "Motor or Driver" & vbCrLf & "Torque " & AddParen(CMB_TorqueUnits.AFTListSelectedNameDisplayText, False))
                        ElseIf OPT_Trans_StartupSpeedRatedPump.Checked Then
                            .set_TextMatrix(0, 1, "Pump Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")
                            .set_TextMatrix(0, 2, "Motor or Driver" & vbCrLf & "Torque " & AddParen(CMB_TorqueUnits.AFTListSelectedNameDisplayText, False))


                        ElseIf OPT_Trans_StartupSpeedSyncMotor.Checked Then
                            .set_TextMatrix(0, 1, "Motor Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")
                            .set_TextMatrix(0, 2, "Motor or Driver" & vbCrLf & "Torque " & AddParen(CMB_TorqueUnits.AFTListSelectedNameDisplayText, False))


                        End If


                        For i = 1 To .Rows - 1
                            .set_TextMatrix(i, 0, ToSTR(i))
                        Next i

                        .set_FixedAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                        .set_FixedAlignment(1, AlignmentSettings.flexAlignCenterBottom)
                        .set_FixedAlignment(2, AlignmentSettings.flexAlignCenterBottom)

                        .set_ColAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                        .set_ColAlignment(1, AlignmentSettings.flexAlignRightBottom)
                        .set_ColAlignment(2, AlignmentSettings.flexAlignRightBottom)

                    End With
                End If
            ' Shutdown uses the same speed-versus-torque layout and the same start-up speed-basis
            ' options as Startup, but writes it to the first grid and with no event check.
            Case TransientTypeEnum.Shutdown
                GridIndex = 0
                With GRD_TransientData_FirstTransient

                    .Cols = 3

                    SetGridMaxRows(GRD_TransientData_FirstTransient, 1)

                    .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
                    If OPT_Trans_StartupSpeedShaft.Checked Then


                        .set_TextMatrix(0, 1, "Shaft Speed" & vbCrLf & "(rpm)")
                        .set_TextMatrix(0, 2, "Motor or Driver" & vbCrLf & "Torque " & AddParen(CMB_TorqueUnits.AFTListSelectedNameDisplayText, False))
                    ElseIf OPT_Trans_StartupSpeedRatedPump.Checked Then
                        .set_TextMatrix(0, 1, "Pump Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")
                        .set_TextMatrix(0, 2, "Motor or Driver" & vbCrLf & "Torque " & AddParen(CMB_TorqueUnits.AFTListSelectedNameDisplayText, False))


                    ElseIf OPT_Trans_StartupSpeedSyncMotor.Checked Then
                        .set_TextMatrix(0, 1, "Motor Speed" & vbCrLf & "(" & Units_Mod.GetCustomDisplayUnit(22, "Percent") & ")")
                        .set_TextMatrix(0, 2, "Motor or Driver" & vbCrLf & "Torque " & AddParen(CMB_TorqueUnits.AFTListSelectedNameDisplayText, False))


                    End If


                    For i = 1 To .Rows - 1
                        .set_TextMatrix(i, 0, ToSTR(i))
                    Next i

                    .set_FixedAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                    .set_FixedAlignment(1, AlignmentSettings.flexAlignCenterBottom)
                    .set_FixedAlignment(2, AlignmentSettings.flexAlignCenterBottom)

                    .set_ColAlignment(0, AlignmentSettings.flexAlignCenterBottom)
                    .set_ColAlignment(1, AlignmentSettings.flexAlignRightBottom)
                    .set_ColAlignment(2, AlignmentSettings.flexAlignRightBottom)

                End With
        End Select
        ' Both grids are resized after their header text is set, so the row heights can fit the
        ' two-line captions.
        CommonControls.SizeGridGenericTopBottomRowsOnly(GRD_TransientData_FirstTransient, 10, 0) 'does not change if all data entries are on new lines
        CommonControls.SizeGridGenericTopBottomRowsOnly(GRD_TransientData_SecondTransient, 10, 0)

        ' Enforces a minimum width of 70 on every column except the point-number column. A width
        ' of 55 becomes 70, while a width of 90 is left alone, so text-driven sizing can only make
        ' columns wider.
        With GRD_TransientData_FirstTransient
            For TransientIndex = 1 To .Cols - 1
                If .get_ColWidth(TransientIndex) < 70 Then
                    .set_ColWidth(TransientIndex, 70)
                End If
            Next TransientIndex
        End With
		
        With GRD_TransientData_SecondTransient
            For TransientIndex = 1 To .Cols - 1
                If .get_ColWidth(TransientIndex) < 70 Then
                    .set_ColWidth(TransientIndex, 70)
                End If
            Next TransientIndex
        End With
	End Sub
	
	
	
	
	''' <summary>
	''' Rebuilds the pump's transient data set Index from its grid and shows it in a quick graph.
	''' Index 0 reads the first grid and 1 reads the second. Any other index clears that data set
	''' but transfers nothing, so no graph is shown.
	''' </summary>
	Private Sub UpdateTransGraph(ByRef Index As Integer)
		
		Dim i As Integer
		
        With FormJctObj.JPump

            ' The old points for this index and all four-quadrant plot data are cleared before the
            ' transfer, so rows deleted from the grid do not survive in the stored data.
            .ClearAllTransientData(Index, False)
            '''Clear plot data
            .FourQuadData.ClearAllXYData()
            ' The four-quadrant data is reset to two Y groups after being emptied.
            .FourQuadData.ResetNumYGroups(2)
            ' TransferDataFromGrid reads from grid row 1 onward, skipping the header row that
            ' LoadTransientGridHeaders wrote.
            Select Case Index
                Case 0
                    '''Transient Data
                    .TransientData(Index).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                    With FormJctObj.JPump.TransientData(Index)
                        If .NumDataPoints > 0 Then
                            ' The axis labels are copied from the grid's header cells, line break
                            ' included, so changing the caption text above also changes the stored
                            ' units. They are set only when at least one point was transferred.
                            .XUnits = GRD_TransientData_FirstTransient.get_TextMatrix(0, 1)
                            .YUnits(1) = GRD_TransientData_FirstTransient.get_TextMatrix(0, 2)
                        End If
                    End With
                Case 1
                    '''Start-up
                    .TransientData(Index).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0)
                    With FormJctObj.JPump.TransientData(Index)
                        If .NumDataPoints > 0 Then
                            .XUnits = GRD_TransientData_SecondTransient.get_TextMatrix(0, 1)
                            .YUnits(1) = GRD_TransientData_SecondTransient.get_TextMatrix(0, 2)
                        End If
                    End With

            End Select

        End With

        ' The graph is titled with the junction number and is shown only when the data set has
        ' points, so an empty grid produces no window.
        With FormJctObj.JPump
            If .TransientData(Index).NumDataPoints > 0 Then
                DisplayQuickGraphData(Me, FormJctObj.JPump.TransientData(Index), , , "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0)

            End If

        End With
		
	End Sub
	
	''' <summary>
	''' Reconfigures the setpoint unit list and the related frames for the control code from
	''' GetOption on FRM_Control. The codes are 3 and 5 for head, 4 and 6 for pressure, 1 for
	''' volumetric flow and 2 for mass flow.
	''' </summary>
	Private Sub SetupVariableSpeedControls()
		
        Dim TempSetpointUnit As String
        Dim TempB As Boolean
		
		' The current unit text is saved before the combo is reloaded. It is then reselected by
		' name, which works only if the same text exists in the new list, for example when
		' switching between discharge and suction head.
		TempSetpointUnit = CMB_ControlSetpointUnits.Text
		
        Select Case GetOption(FRM_Control)
            ' Head and pressure setpoints enable the stagnation and exceed frames. They differ
            ' only in the unit list and in the stagnation option captions (EGL/HGL versus
            ' Stagnation/Static, the & marking the access key).
            Case 3, 5 'Head


                Load_Length_Units(CMB_ControlSetpointUnits)
                TempB = Change_ComboBox_ListIndex(CMB_ControlSetpointUnits, TempSetpointUnit)

                EnableControlsInContainer(Me, FRM_StagnationControl, True, , True)
                EnableControlsInContainer(Me, FRM_ControlExceed, True)

                OPT_StagnationControl_Stagnation.Text = "EGL"
                OPT_StagnationControl_Static.Text = "HGL"

                CMB_ControlFlowTypeSlurry.Visible = False
                LBL_ControlFlowTypeSlurry.Visible = False
                FRM_StagnationControl.Visible = True

            Case 4, 6 'Pressure

                Load_Pressure_Units(CMB_ControlSetpointUnits)
                TempB = Change_ComboBox_ListIndex(CMB_ControlSetpointUnits, TempSetpointUnit)

                EnableControlsInContainer(Me, FRM_StagnationControl, True, , True)
                EnableControlsInContainer(Me, FRM_ControlExceed, True)

                OPT_StagnationControl_Stagnation.Text = "Stag&nation"
                OPT_StagnationControl_Static.Text = "Stat&ic"

                CMB_ControlFlowTypeSlurry.Visible = False
                LBL_ControlFlowTypeSlurry.Visible = False
                FRM_StagnationControl.Visible = True

            ' Flow setpoints force the "always" exceed option and then disable both frames, so
            ' that choice is fixed while flow control is selected.
            Case 1 '''volumetric
                Load_VolumetricFlowRate_Units(CMB_ControlSetpointUnits)
                TempB = Change_ComboBox_ListIndex(CMB_ControlSetpointUnits, TempSetpointUnit)

                OPT_ControlExceed_Always.Checked = True
                EnableControlsInContainer(Me, FRM_StagnationControl, False, , True)
                EnableControlsInContainer(Me, FRM_ControlExceed, False)


                ' Under settling slurry mode the slurry flow-type selector replaces the stagnation
                ' frame. In any other slurry mode the stagnation frame stays visible but disabled.
                If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                    CMB_ControlFlowTypeSlurry.Visible = True
                    LBL_ControlFlowTypeSlurry.Visible = True

                    FRM_StagnationControl.Visible = False

                Else
                    CMB_ControlFlowTypeSlurry.Visible = False
                    LBL_ControlFlowTypeSlurry.Visible = False
                    FRM_StagnationControl.Visible = True
                End If


            Case 2 '''mass flow
                Load_MassFlowRate_Units(CMB_ControlSetpointUnits)
                TempB = Change_ComboBox_ListIndex(CMB_ControlSetpointUnits, TempSetpointUnit)

                OPT_ControlExceed_Always.Checked = True

                EnableControlsInContainer(Me, FRM_StagnationControl, False, , True)
                EnableControlsInContainer(Me, FRM_ControlExceed, False)
                If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                    CMB_ControlFlowTypeSlurry.Visible = True
                    LBL_ControlFlowTypeSlurry.Visible = True

                    FRM_StagnationControl.Visible = False


                Else
                    CMB_ControlFlowTypeSlurry.Visible = False
                    LBL_ControlFlowTypeSlurry.Visible = False
                    FRM_StagnationControl.Visible = True
                End If

        End Select
		' The speed text box is emptied on every control change, including codes that match no
		' Case.
		TXT_Speed.Text = ""
        ' Focus moves to the setpoint box only after loading, and only when the box can receive
        ' it.
        If Not LoadFlag Then
            With TXT_ControlSetpoint
                If .Visible And .Enabled Then .Focus()
            End With
        End If


	End Sub
	
	''' <summary>
	''' Stores the form's usage mode. Setting global-edit usage hides the status tab, and setting
	''' another value later does not show it again.
	''' </summary>
	Public Property FormUsage() As specwinUsageEnum Implements iSpecWin.FormUsage
		Set(ByVal Value As specwinUsageEnum)
			mvarFormUsage = Value
			
			If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
				TAB_Status.TabVisible = False
			End If
			
			
		End Set
		Get

			FormUsage = mvarFormUsage
			
		End Get
	End Property
	
    ''' <summary>
    ''' Drives the flashing of the pump configuration button. Each tick toggles its back colour, and
    ''' only a switch to FlashColor counts as a flash.
    ''' </summary>
    Private Sub TIM_ButtonFlash_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM_ButtonFlash.Tick
        With BTN_PumpConfig
            ' While the button is hidden, disabled or the form is loading, ticks do nothing. The
            ' timer keeps running and the colour stays as it is.
            If .Visible And .Enabled And Not LoadFlag Then
                ' With NumFlashes = 3 and a count starting at 0, ticks go flash (1), normal, flash
                ' (2), normal, flash (3), normal. The next tick finds 3 is not below 3, resets the
                ' count, stops the timer and restores the normal colour.
                If ButtonFlashCount < GeneralPref.NumFlashes Then
                    If .BackColor = SystemColors.Control Then
                        ButtonFlashCount = ButtonFlashCount + 1
                        .BackColor = FlashColor
                    Else
                        .BackColor = SystemColors.Control
                    End If

                Else
                    ButtonFlashCount = 0
                    TIM_ButtonFlash.Enabled = False
                    .BackColor = SystemColors.Control
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Starts or stops the button flash. When NumFlashes is 0 it returns at once, leaving the timer
    ''' and the colour untouched.
    ''' </summary>
    Private Sub ButtonFlash(ByRef State As Boolean)
        If GeneralPref.NumFlashes = 0 Then Exit Sub
        ButtonFlashCount = 0

        With TIM_ButtonFlash
            ' The timer starts only on a True call while it is idle, ticking every 250 ms. A True
            ' call while it is already running takes the Else branch and stops the flashing, as a
            ' False call does.
            If State And Not .Enabled Then
                .Interval = 250
                .Enabled = True
            Else
                .Enabled = False
                BTN_PumpConfig.BackColor = SystemColors.Control
            End If
        End With

    End Sub


    ''' <summary>
    ''' Stops the flashing when focus leaves the configuration button.
    ''' </summary>
    Private Sub BTN_PumpConfig_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_PumpConfig.Leave

        Call ButtonFlash(False)


    End Sub
	
	
	''' <summary>
	''' Replaces FormJctObj with a fresh JunctionCommon marked as a temporary object, then
	''' initialises its junction type with code 17.
	''' </summary>
	Private Sub SetFormObj()
		
		FormJctObj = Nothing
		FormJctObj = New JunctionCommon
		FormJctObj.ThisIsATempObj = True
		
		Call FormJctObj.InitializeJctType(17)
		
	End Sub
	
	
	''' <summary>
	''' Refreshes LST_Undefined from FormJctObj after calling Transfer_Pump_Data with False, so the
	''' status comes from the junction as it stands after that transfer.
	''' </summary>
	Private Sub UpdateStatusList()
		
		
		'''Update list
		
		If EXE_Mode Then On Error Resume Next
		
		
		' Errors in the transfer or in the status report are skipped only when EXE_Mode is set,
		' because of the error handler above. Otherwise they reach the caller.
		Transfer_Pump_Data(False)
		Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)
		
		
	End Sub
	
	''' <summary>
	''' Puts the form into view-only mode. OK is hidden, Cancel becomes Close, and navigation and
	''' list selection are disabled.
	''' </summary>
	Private Sub SetupReadOnly()
		
		
		BTN_OK.Visible = False
		BTN_Cancel.Text = "Close"
		BTN_Jump.Enabled = False
		
		CMB_SameAs.Enabled = False
		LBL_SameAs.Enabled = False
		CMB_CustomList.Enabled = False
		LBL_CustomList.Enabled = False
		
		' The read-only label takes the position of the hidden OK button so it fills that space.
		With LBL_ReadOnly
			.Left = BTN_OK.Left
			.Top = BTN_OK.Top
			.Visible = True
		End With
		
	End Sub
End Class
