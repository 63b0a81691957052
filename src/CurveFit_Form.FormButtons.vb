Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    '********************************************************************************
    'Public Variables
    '********************************************************************************

    '********************************************************************************
    'Private Variables
    '********************************************************************************

    '********************************************************************************
    'Event Processors
    '********************************************************************************
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        'Cancel is treated as dialog return so as not to change anything
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Cancel closes without any of the OK checks or accepts.
        Me.Close()
    End Sub

    Private Sub BTN_Create_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Create.Click

        'error trap in exe version
        If EXE_Mode Then On Error GoTo ErrorHandler
        Dim ButtonFlashOff As Boolean

        ButtonFlashOff = False
        ' The same flag variable is reused: tabs are enabled with True after flashing is called
        ' with False.
        ButtonFlash(ButtonFlashOff)

        ButtonFlashOff = True
        EnableTabs(ButtonFlashOff)
        'User wishes to create a new configuration so clear all
        ClearPumpConfig()

        'Set object to new memory
        RawDataObj = Nothing
        ' The old data set is dropped and not reused for the new configuration.
        RawDataObj = New RawDataSet
        'the number of y groups is always three
        'since the end user can edit the a/r column which makes # of y groups = 3
        RawDataObj.ResetNumYGroups(2 + 1)

        'set flag to denote set up complete and info being entered
        PumpConfigDataStatus = ConfigStatus.statusEditing

        'set the current configuration number to 0
        mvarCurrentConfig = 0

        'Reset the MaxGraphX to indicate graph needs to be autoscaled
        mvarMaxGraphX = -1

        If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
            'total heads (not rotor diam) is used for compressors
            'as the x axis of graph and all data entry grids
            'so fill the cmb_correctedspeed box
            'set the visible properties for IGV only
            'pump configuration does not need the rotor diameter
            CMB_IGV_Angle.Visible = False
            LBL_IGV_Angle.Visible = False

            FillComboCorrectedSpeed()

            ' determine if multiple speeds or multiple igv and stuff desired.
            ' if multiple speeds ( PumpConfig = 1 ) then the comborpm should be
            ' accessible to user, and user data entry begins with rpm selection

            If mvarConfigType = pumpconfigtype.configMultiple Then
                With Me.CMB_CorrectedSpeed
                    ' Focus is set only when the control can take it, which keeps data entry
                    ' starting at the speed selection.
                    If .Enabled = True And .Visible = True Then
                        .Focus()
                    End If
                End With
            End If
        Else

            'total heads (not rotor diam) is used for compressors
            'as the x axis of graph and all data entry grids
            'this n/a for centrifugal pumps
            'pump configuration does not need the rotor diameter

            FillComboImpellerDia()

            'pump configuration does not need a total head
            FillComboRPM()

            ' determine if multiple speeds or multiple rotor diameters desired.
            ' if multiple speeds ( PumpConfig = 1 ) then the comborpm should be
            ' accessible to user, and user data entry begins with rpm selection
            '
            ' if multiple rotor diameters (PumpConfig = 2 ) then the comboimpdia
            ' should be accessible to user, and user data entry begins with
            ' impdia selection

            If mvarConfigType = pumpconfigtype.configMultiple Then
                With Me.CMB_RPM
                    ' Pump data entry starts at the RPM selection when several configurations are
                    ' being entered.
                    If .Enabled = True And .Visible = True Then .Focus()
                End With
            End If
        End If

        Exit Sub

ErrorHandler:
        ' The handler is reached only in EXE mode. It logs the error and leaves the method without
        ' retrying; -1 is written as the control id.
        WriteToErrorLogFile((Err.Number & (" " & (Err.Description & (" in Control Array Id # " & (-1 & (" in CurveFit_Form.frm Sub BTN_Create_Click at time " & (getTimeString() & StopTime))))))))
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        Dim UserResponse As System.Windows.Forms.DialogResult
        Dim msg As String

        If mvarFormUsageType = formusageEnum.formusagePump Then
            If DataOnCloseOK() = False Then
                ' A range error keeps the form open. Pump usage returns to the config page, but
                ' compressor maps stay on the current tab.
                If TAB_ConfigData.IsSelected() = False Then
                    If PumpCompType <> pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                        TAB_Data.SelectedTab = TAB_ConfigData 'bring the user back to the config page
                    End If
                End If
                Exit Sub
            End If
        End If

        If mvarFormUsageType = formusageEnum.formusageSolidProperties Then

            ' Constant solid properties need no fit. The status is forced to fit-done and the data
            ' accepted before the configuration checks below run.
            If CHK_ConstantSolidProps.CheckState = System.Windows.Forms.CheckState.Checked Then
                PumpConfigDataStatus = ConfigStatus.statusCurveDone
                BTN_Accept_Click(BTN_Accept, New System.EventArgs())
            End If
        End If

        If mvarConfigType = pumpconfigtype.configMultiple Then
            'Can't exit the OK button with unaccepted data.  If the user
            '  has not performed curve fit and accepted data, prompt to do so
            '  now before they exit

            'If data has been partially entered then prompt for curve fit
            If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                'If status is start or editing. Need curvefit...
                '   option remains accessible only if useful data has been entered

                'Prompt for curvefit option
                msg = "The current data has not been curve fit yet. " & "Do you want to curve fit and accept the data before " & "continuing?"

                UserResponse = ShowMessage(msg, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, Me)
                If UserResponse = System.Windows.Forms.DialogResult.Yes Then
                    'Yes, so run curvefit and reshow curvefit form
                    mvarDontShowGraph = True
                    BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())

                    'in case the curve fit was not successful dont accept data
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                        mvarDontShowGraph = False
                        Exit Sub
                    Else
                        BTN_Accept_Click(BTN_Accept, New System.EventArgs())
                    End If

                    mvarDontShowGraph = False
                ElseIf UserResponse = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            ElseIf PumpConfigDataStatus = ConfigStatus.statusCurveDone Then
                'status curve fit done -- user is editing
                msg = "The current data has not been accepted yet. " & "Do you want to accept the data before continuing?"
                ' YesNoCancel here, unlike the editing prompt. No closes the form without
                ' accepting the fit, and only Cancel keeps it open.
                UserResponse = ShowMessage(msg, System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Exclamation, Me)

                If UserResponse = System.Windows.Forms.DialogResult.Yes Then
                    BTN_Accept_Click(BTN_Accept, New System.EventArgs())

                    ' Accepting can change the compressor data, so the operating ranges are
                    ' checked again after it.
                    If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                        'make sure that data is still ok
                        If DataOnCloseOK() = False Then
                            Exit Sub
                        End If
                    End If
                ElseIf UserResponse = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If

            End If

        Else 'if single configuration
            ' Interpolated histories are accepted directly without a fit or a prompt.
            If getCurveType() = curvefittypeEnums.curvefittypeXYInterpolation Then
                'no curvefit involved for histories
                BTN_Accept_Click(BTN_Accept, New System.EventArgs())
            Else
                'Can't exit the OK button with unaccepted data.  If the user
                '  has not performed curve fit and accepted data, prompt to do so
                '  now before they exit

                'If data has been partially entered then prompt for curve fit
                If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                    'status curve fit started or data editing in progress
                    'user has not pressed perform curve fit button yet
                    'so prompt to curve fit the data before we close this form
                    msg = "The current data has not been curve fit yet. " & "Do you want to curve fit the data and continue?"
                    UserResponse = ShowMessage(msg, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, Me)
                    If UserResponse = System.Windows.Forms.DialogResult.Yes Then
                        'Yes, so run curvefit and reshow curvefit form
                        ''although status is enabled the form is not visible
                        ''so we must set this mvardontshowgraph to true...meaning
                        ''that a graph is not to be displayed as we might display status
                        ''itself on the graph and that causes a problem
                        mvarDontShowGraph = True
                        BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())


                        'ifthe curvefit not successful dont attempt to accept...
                        If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                            mvarDontShowGraph = False
                            Exit Sub
                        Else
                            BTN_Accept_Click(BTN_Accept, New System.EventArgs())
                        End If

                        mvarDontShowGraph = False
                    ElseIf UserResponse = System.Windows.Forms.DialogResult.No Then
                        'No, exit immediately
                        Exit Sub
                    End If
                End If
            End If
        End If

        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump
                'Check if all other pump data is entered
                'Dont remove the following function call as it supplies the
                'UDP number which is crucial
                TransferOtherPumpData()

            Case formusageEnum.formusageFluidProperties
                'make sure the data is entered for the current configuration
                If (CheckFluidPropsComplete() = False) Then
                    Exit Sub
                End If
            Case formusageEnum.formusageInsulationProperties
                'make sure the data is entered for the current configuration
                If (CheckInsulationPropsComplete() = False) Then
                    Exit Sub
                End If
            Case formusageEnum.formusagePipeProperties
                'make sure the data is entered for the current configuration
                If CheckMaterialPropsComplete() = False Then
                    Exit Sub
                End If
            ' These usages close without any further check.
            Case formusageEnum.formusageHexHeatRate, formusageEnum.formusageReliefValve, formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve
            Case formusageEnum.formusageSolidProperties
                ' The transfer runs even when the check below fails and the form stays open.
                TransferOtherSolidData()
                If CheckSolidPropsComplete() = False Then
                    Exit Sub
                End If
        End Select

        ' OK is returned only after every check above has passed.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub CurveFitConfigurationForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' With the preference on, Enter runs the OK checks and can close the form.
        If ComponentData.GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = Me.BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        ' Runs before the error trap is set, so a failure here is never logged by this handler.
        SetFonts(Me)

        'error trap in exe version
        If EXE_Mode Then On Error GoTo ErrorHandler

        'Reset status of the graph being customized here
        GraphHasBeenCustomizedHere = False

        'set the cursor to default
        'UPGRADE_WARNING: Screen property Screen.Cursor has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Cleared last, so the equation updates only after load has finished.
        LoadFlag = False

        Exit Sub

ErrorHandler:

        ' Logs the error and ends the load early, which leaves LoadFlag unchanged.
        WriteToErrorLogFile((Err.Number & (" " & (Err.Description & (" in CurveFit_Form.frm Sub Form_Load at time " & (getTimeString() & StopTime))))))
    End Sub

    Private Sub UpdateEqn()

        ' Equation redraws are suppressed while the form is loading.
        If LoadFlag = True Then
            Exit Sub
        End If
        ' The equation takes the number of constants, one more than the curve fit order.
        Dim NumConsts As Integer = CInteger(CMB_CurveOrder.Text, False) + 1

        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump, formusageEnum.formusageFluidProperties, formusageEnum.formusageReliefValve
                'OK
                If ColDataType(2) = colDataTypeEnum.colDataTypeKVariable Then
                    Call LoadEqnImage(FlowType, PressureType, curvefittypeEnums.curvefittypeVariableK, NumConsts, False, Me.IMG_Equation)
                ElseIf ColDataType(2) = colDataTypeEnum.colDataTypeCvVariable Then
                    ' These branches read the selected list item, so an item must be selected
                    ' before this runs.
                    With CType(LST_CurveFitType.SelectedItem, AFTListItem)
                        ' Cv and Kv pass fixed codes in place of FlowType and shift PressureType
                        ' to the first argument.
                        Call LoadEqnImage(PressureType, 4, .Value, NumConsts, False, Me.IMG_Equation)
                    End With
                ElseIf ColDataType(2) = colDataTypeEnum.colDataTypeKvVariable Then
                    With CType(LST_CurveFitType.SelectedItem, AFTListItem)
                        Call LoadEqnImage(PressureType, 5, .Value, NumConsts, False, Me.IMG_Equation)
                    End With
                Else
                    With CType(LST_CurveFitType.SelectedItem, AFTListItem)
                        Call LoadEqnImage(FlowType, PressureType, .Value, NumConsts, False, Me.IMG_Equation)
                    End With
                End If

            ' The heat-rate equation image is left as it is.
            Case formusageEnum.formusageHexHeatRate


            ' Every other usage has no equation image, so it is hidden.
            Case Else
                Me.IMG_Equation.Visible = False
        End Select

    End Sub

    Private Function DataOnCloseOK() As Boolean
        Dim Cancel As Boolean


        ' And binds tighter than Or, so this branch runs when exactly one of the two POR boxes
        ' holds text. Both boxes are then checked with the last argument True; when both are
        ' filled the same checks run with False. When both are empty, nothing is checked.
        If TXT_PORHigh.Text.Length > 0 And TXT_PORLow.Text.Length = 0 Or TXT_PORLow.Text.Length > 0 And TXT_PORHigh.Text.Length = 0 Then
            Call CheckParameterMagnitude(TXT_PORLow, "Low POR", 0.0#, apValueLLE, 100, apValueLLE, Cancel, True)
            Call CheckParameterMagnitude(TXT_PORHigh, "High POR", 100, apValueLLE, 0.0#, apValueLE, Cancel, True)
        ElseIf TXT_PORHigh.Text.Length > 0 And TXT_PORLow.Text.Length > 0 Then
            Call CheckParameterMagnitude(TXT_PORLow, "Low POR", 0.0#, apValueLLE, 100, apValueLLE, Cancel, False)
            Call CheckParameterMagnitude(TXT_PORHigh, "High POR", 100, apValueLLE, 0.0#, apValueLE, Cancel, False)
        End If

        ' The half-filled branch and the both-filled branch pass identical arguments, so any
        ' filled AOR full-speed box is checked the same way. A pair with both boxes empty is
        ' skipped.
        If TXT_AORLowFlowFullSpeed.Text.Length > 0 And TXT_AORHighFlowFullSpeed.Text.Length = 0 Or TXT_AORHighFlowFullSpeed.Text.Length > 0 And TXT_AORLowFlowFullSpeed.Text.Length = 0 Then
            Call CheckParameterMagnitude(TXT_AORLowFlowFullSpeed, "AOR Low Flow Full Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
            Call CheckParameterMagnitude(TXT_AORHighFlowFullSpeed, "AOR High Flow Full Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
        ElseIf TXT_AORLowFlowFullSpeed.Text.Length > 0 And TXT_AORHighFlowFullSpeed.Text.Length > 0 Then
            Call CheckParameterMagnitude(TXT_AORLowFlowFullSpeed, "AOR Low Flow Full Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
            Call CheckParameterMagnitude(TXT_AORHighFlowFullSpeed, "AOR High Flow Full Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
        End If

        If TXT_AORLowFlowMinSpeed.Text.Length > 0 And TXT_AORHighFlowMinSpeed.Text.Length = 0 Or TXT_AORHighFlowMinSpeed.Text.Length > 0 And TXT_AORLowFlowMinSpeed.Text.Length = 0 Then
            Call CheckParameterMagnitude(TXT_AORLowFlowMinSpeed, "AOR Low Flow Minimum Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
            Call CheckParameterMagnitude(TXT_AORHighFlowMinSpeed, "AOR High Flow Minimum Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
        ElseIf TXT_AORLowFlowMinSpeed.Text.Length > 0 And TXT_AORHighFlowMinSpeed.Text.Length > 0 Then
            Call CheckParameterMagnitude(TXT_AORLowFlowMinSpeed, "AOR Low Flow Minimum Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
            Call CheckParameterMagnitude(TXT_AORHighFlowMinSpeed, "AOR High Flow Minimum Speed", 0, apValueLLE, 0, apValueLE, Cancel, False)
        End If

        ' Cancel starts False. Any of the checks above that sets it makes the form refuse to
        ' close.
        If Cancel = True Then
            Return False
        End If

        Return True

    End Function

End Class
