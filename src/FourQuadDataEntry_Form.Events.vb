Partial Public Class FourQuadDataEntry_Form

    ''' <summary>
    ''' Shows the rated conditions and transformation the pump window handed over, sets up the
    ''' raw data of each pump configuration, the data set list and the grid, and draws the curves.
    ''' loadFlag keeps the control handlers quiet until everything is in place.
    ''' </summary>
    Private Sub FourQuadDataEntryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        loadFlag = True
        SetFonts(Me)
        With FourQuadParams
            ' -1 and "None" mean not set: the box stays empty and the unit list keeps its choice.
            If .ns_Flow <> -1 Then TXT_Est_Flow.Text = ToSTR(.ns_Flow)
            If .ns_Pressure <> -1 Then TXT_Est_Head.Text = ToSTR(.ns_Pressure)
            If .ns_PumpSpeed <> -1 Then TXT_Est_Speed.Text = ToSTR(.ns_PumpSpeed)
            If .ns_ImpMax <> -1 Then TXT_Est_DiamMax.Text = ToSTR(.ns_ImpMax)
            If .ns_ImpAct <> -1 Then TXT_Est_DiamAct.Text = ToSTR(.ns_ImpAct)
            If .ns_FlowUnits <> "None" Then CMB_Est_FlowUnits.Text = .ns_FlowUnits
            If .ns_PressUnits <> "None" Then CMB_Est_HeadUnits.Text = .ns_PressUnits
            If .ns_impUnits <> "None" Then CMB_Est_ImpellerDiamUnits.Text = .ns_impUnits
            CMB_Est_NumStages.Text = CStr(.ns_numStages)
            OPT_Est_Custom.Checked = .ns_isFlowPressCustom
            OPT_Est_MC.Checked = Not .ns_isFlowPressCustom
            OPT_Est_FlowVol.Checked = (.ns_FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW)
            OPT_Est_FlowMass.Checked = Not OPT_Est_FlowVol.Checked
            OPT_Est_HeadHGL.Checked = (.ns_PressType = GlobalDeclarations.PressureTypeEnum.TYPE_HGL)
            OPT_Est_HeadPress.Checked = Not OPT_Est_HeadHGL.Checked
            Select Case .transMethod
                Case FourQuadTransformationTypeEnum.fqtSSOP
                    OPT_TransMeth_SSOP.Checked = True
                Case FourQuadTransformationTypeEnum.fqtCustom
                    OPT_TransMeth_Custom.Checked = True
                Case Else
                    OPT_TransMeth_BEP.Checked = True
            End Select
            If .trans_Flow <> -1 Then TXT_TransMeth_Flow.Text = ToSTR(.trans_Flow)
            If .trans_Pressure <> -1 Then TXT_TransMeth_Head.Text = ToSTR(.trans_Pressure)
            If .trans_Tested4QOPFlow <> -1 Then _4QOPTestPoint = CInt(.trans_Tested4QOPFlow)
        End With
        SetupConfigRawData()
        Load4QOptionsIntoCombobox()
        Setup4QGridHeaders()
        LoadNsEstimationFromSavedValues()
        loadFlag = False
        DrawAndTransfer4QGraph()
        If PNL_4QData.IsExpanded Then DrawAllCompareGraphs()
    End Sub

    ''' <summary>
    ''' OK hands the grid's data, its data set, angle increments and angle type and the
    ''' transformation to the pump; Cancel gives the pump back what it had when the window opened.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        DrawAndTransfer4QGraph()
        With FormJctObj.JPump
            .FourQuadSource = CMB_FourQuadDataSource.AFTListSelectedValue
            .NumAngleIncr = GRD_FourQuad.Rows - 2
            .FourQuadDataAngleType = If(OPT_AngleType_B.Checked, 1, 0)
        End With
        Transfer4QInfoToFormObj(FormJctObj)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        FormJctObj.CopyMeFrom(FormJctObj_Fallback, 5)
        DialogResult = DialogResult.Cancel
    End Sub

End Class
