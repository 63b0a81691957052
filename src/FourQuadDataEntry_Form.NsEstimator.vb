' Estimates pump specific speed and suggests a four-quadrant data set from it. The flow and head
' come either from the BEPFlow and BEPHead values or from user-entered flow and head. In the BEP
' case the head is divided per stage and can be scaled for a trimmed impeller. The calculate
' button handler validates with messages and focus changes, while LoadNsEstimationFromSavedValues
' runs the same checks silently and fills the same labels and NsCalculated with the same formula.
' Both depend on state shared across the class, namely loadFlag, rho, BEPFlow, BEPHead,
' IsEnglishDefaultUnits and FormJctObj. A context menu edits the four-quadrant grid, and under
' Option Compare Text every string comparison here ignores case.
Option Compare Text
Option Explicit On

Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid that the edit menu's paste, clear, import and copy items act on.
    ''' </summary>
    Public WithEvents GRD_FourQuad As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Its SelectedIndex decides whether the edit menu offers Clear, Import and Paste.
    ''' </summary>
    Public WithEvents CMB_FourQuadDataSource As AFTComboBox

#Region "Estimator Section"
    ''' <summary>
    ''' Validates the inputs for the chosen mode, converts flow to m3/s and head to meters, computes
    ''' specific speed and asks the pump for a suggested data set. Checks run in order and stop at
    ''' the first failure, which moves focus to the box at fault and exits. The message is skipped
    ''' while loadFlag is set, so this can run without dialogs.
    ''' </summary>
    Private Sub BTN_Est_Calc_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim response As MsgBoxResult
        Dim suggestedSetIndex As Integer

        Dim Q, H, Ns_Metric, Ns_GPM, speed, NsActual, BEPflowInPumpWindow, BEPheadInPumpWindow, diamScaleCoeff As Single ' Estimated specific speed variables
        Dim flowUnits, headUnits As String ' Estimated flow units and head units
        Dim speedncyc, diamcoeff, actdiamcoeff, coefficienma, coefficiendifferences As Single ' Units conversion factors
        ' Manufacturer mode needs diameters only when the ratio option is on, because flow and
        ' head come from the BEP values and the flow and head boxes are not checked.
        If OPT_Est_MC.Checked Then
            If Me.OPT_Est_RatioLess1.Checked Then
                If TXT_Est_DiamMax.Text = "" Then
                    If loadFlag = False Then
                        ShowMessage("Maximum Impeller Diameter is required to calculate specific speed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    FocusControl(TXT_Est_DiamMax)
                    Exit Sub
                ElseIf IsNumeric(TXT_Est_DiamMax.Text) = False Then
                    If loadFlag = False Then
                        ShowMessage("Maximum Impeller Diameter must be numeric.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    FocusControl(TXT_Est_DiamMax)
                    Exit Sub
                ElseIf CDbl(TXT_Est_DiamMax.Text) < 0 Then
                    If loadFlag = False Then
                        ShowMessage("Maximum Impeller Diameter must be positive.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    FocusControl(TXT_Est_DiamMax)
                    Exit Sub
                ElseIf TXT_Est_DiamAct.Text = "" Then
                    FocusControl(TXT_Est_DiamAct)
                    Exit Sub
                ElseIf IsNumeric(TXT_Est_DiamAct.Text) = False Then
                    If loadFlag = False Then
                        ShowMessage("Actual Impeller Diameter must be numeric.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    FocusControl(TXT_Est_DiamAct)
                    Exit Sub
                ElseIf CDbl(TXT_Est_DiamAct.Text) < 0 Then
                    If loadFlag = False Then
                        ShowMessage("Actual Impeller Diameter must be positive.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    FocusControl(TXT_Est_DiamAct)
                    Exit Sub
                ElseIf CommonNumbers.CSingle(TXT_Est_DiamAct.Text) > CommonNumbers.CSingle(TXT_Est_DiamMax.Text) Then
                    If loadFlag = False Then
                        ShowMessage("Actual Impeller Diameter must be equal to or less than Maximum Impeller Diameter.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    End If
                    FocusControl(TXT_Est_DiamAct)
                    Exit Sub
                End If
            Else
                ' Not estimating impeller diameter
                TXT_Est_DiamAct.Text = ""
                TXT_Est_DiamMax.Text = ""
            End If
        ElseIf OPT_Est_Custom.Checked Then
            ' Custom mode requires flow and then head, each present, numeric and not negative.
            If TXT_Est_Flow.Text = "" Then
                If Not loadFlag Then
                    ShowMessage("Flow is required to calculate specific speed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
                FocusControl(TXT_Est_Flow)
                Exit Sub
            ElseIf Not IsNumeric(TXT_Est_Flow.Text) Then
                If Not loadFlag Then
                    ShowMessage("Flow must be numeric.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
                FocusControl(TXT_Est_Flow)
                Exit Sub
            ElseIf CDbl(TXT_Est_Flow.Text) < 0 Then
                If Not loadFlag Then
                    ShowMessage("Flow must be positive.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
                FocusControl(TXT_Est_Flow)
                Exit Sub
            ElseIf TXT_Est_Head.Text = "" Then
                If Not loadFlag Then
                    ShowMessage("Head is required to calculate specific speed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
                FocusControl(TXT_Est_Head)
                Exit Sub
            ElseIf Not IsNumeric(TXT_Est_Head.Text) Then
                If Not loadFlag Then
                    ShowMessage("Head must be numeric.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
                FocusControl(TXT_Est_Head)
                Exit Sub
            ElseIf CDbl(TXT_Est_Head.Text) < 0 Then
                If Not loadFlag Then
                    ShowMessage("Head must be positive.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
                FocusControl(TXT_Est_Head)
                Exit Sub
            End If
        End If
        ' Speed is checked in both modes, after the mode-specific checks.
        If TXT_Est_Speed.Text = "" Then
            If Not loadFlag Then
                ShowMessage("Pump Speed is required to calculate specific speed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            End If
            FocusControl(TXT_Est_Speed)
            Exit Sub
        ElseIf Not IsNumeric(TXT_Est_Speed.Text) Then
            If Not loadFlag Then
                ShowMessage("Pump Speed must be numeric.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            End If
            FocusControl(TXT_Est_Speed)
            Exit Sub
        ElseIf CDbl(TXT_Est_Speed.Text) < 0 Then
            If Not loadFlag Then
                ShowMessage("Pump Speed must be positive.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            End If
            FocusControl(TXT_Est_Speed)
            Exit Sub
        End If

        ' Any failure in conversion, calculation or the data-set lookup lands in the Catch, which
        ' reports it only when loadFlag is off.
        Try
            speed = CommonNumbers.CSingle(TXT_Est_Speed.Text)   ' get speed

            speedncyc = rho ' Conversion between liquid density and specific weight
            If OPT_Est_MC.Checked Then

                If OPT_Est_RatioLess1.Checked Then
                    ' Ratio of maximum to actual diameter; for example, a maximum of 10 and an
                    ' actual of 8 give 1.25.
                    diamScaleCoeff = CommonNumbers.CSingle(CommonNumbers.CSingle(TXT_Est_DiamMax.Text) / CommonNumbers.CSingle(TXT_Est_DiamAct.Text))
                Else
                    diamScaleCoeff = 1.0!
                End If
                BEPflowInPumpWindow = CSng(BEPFlow)   ' get BEP flow
                ' Specific speed uses head per stage, so a BEP head of 300 ft over 3 stages
                ' becomes 100 ft.
                BEPheadInPumpWindow = CSng(BEPHead / CommonNumbers.CSingle(CMB_Est_NumStages.Text))   ' get BEP head per stage

                ' Flow scales with the ratio and head with its square: with 1.25, 100 gpm becomes
                ' 125 gpm and 100 ft becomes 156.25 ft, before the unit conversion below.
                BEPflowInPumpWindow = BEPflowInPumpWindow * diamScaleCoeff ' scale the flow
                BEPheadInPumpWindow = BEPheadInPumpWindow * diamScaleCoeff ^ 2 ' scale the head
                ' The BEP values are treated as gal/min and feet, so fixed unit names drive the
                ' same conversions that custom entries use.
                flowUnits = "gal/min"
                headUnits = "feet"

                ' Set flow units
                BEPflowInPumpWindow = BEPflowInPumpWindow * Convert_To_CFS(flowUnits) * Convert_From_CFS("m3/sec")
                ' Set head units
                BEPheadInPumpWindow = BEPheadInPumpWindow * Convert_To_Feet(headUnits) * Convert_From_Feet("meters")

            ElseIf OPT_Est_Custom.Checked Then
                BEPflowInPumpWindow = CommonNumbers.CSingle(TXT_Est_Flow.Text) ' get estimated flow
                BEPheadInPumpWindow = CommonNumbers.CSingle(TXT_Est_Head.Text) ' get estimated head
                flowUnits = CMB_Est_FlowUnits.Text
                headUnits = CMB_Est_HeadUnits.Text

                If OPT_Est_FlowVol.Checked Then ' Volumetric flow
                    ' Volumetric flow goes through cubic feet per second to reach m3/s.
                    BEPflowInPumpWindow = BEPflowInPumpWindow * Convert_To_CFS(flowUnits) * Convert_From_CFS("m3/sec")
                ElseIf OPT_Est_FlowMass.Checked Then ' Mass flow (convert to volumetric)
                    ' Mass flow is brought to lbm/sec first so that dividing by rho, taken as
                    ' lbm/ft3, yields a volumetric rate.
                    BEPflowInPumpWindow = BEPflowInPumpWindow * GetConversionFactor(UnitsType.MassFlowRate, CMB_Est_FlowUnits.SelectedItem.ToString(), "lbm/sec")
                    BEPflowInPumpWindow = BEPflowInPumpWindow / rho 'ft^3/s
                    BEPflowInPumpWindow = BEPflowInPumpWindow * Convert_From_CFS("m3/sec") 'm^3/s
                End If

                ' Set head units
                If OPT_Est_HeadHGL.Checked Then ' HGL Head
                    BEPheadInPumpWindow = BEPheadInPumpWindow * Convert_To_Feet(CMB_Est_HeadUnits.Text) * Convert_From_Feet("meters")
                ElseIf OPT_Est_HeadPress.Checked Then ' Pressure head
                    BEPheadInPumpWindow = BEPheadInPumpWindow * GetConversionFactor(UnitsType.Pressure, CMB_Est_HeadUnits.SelectedItem.ToString(), "psid")
                    ' 144 / rho turns psid into feet of the liquid (rho in lbm/ft3), which is why the
                    ' pressure is first converted to psid. Without a density, 2.306 (water) is used.
                    BEPheadInPumpWindow = BEPheadInPumpWindow * If(rho > 0, 144 / rho, 2.306) * Convert_From_Feet("meters")
                End If

            End If


            ' Calculate specific speed
            Ns_Metric = speed * BEPflowInPumpWindow ^ 0.5 / BEPheadInPumpWindow ^ 0.75
            ' Worked example: a speed of 1780, a flow of 0.1 m3/s and a head of 30 m give
            ' Ns_Metric of about 1780 × 0.316 / 12.82 ≈ 43.9. That makes Ns_GPM about 0.83 and
            ' coefficienma about 2267.
            Ns_GPM = Ns_Metric / 52.919
            coefficienma = Ns_GPM * 2733.016
            LBL_Est_NsGPM.Visible = True
            ' The gpm-units figure shown is coefficienma rounded to a whole number, while the
            ' metric figure keeps one decimal.
            LBL_NsGPMActual.Text = FormatNumber(coefficienma, 0)
            LBL_Est_NsMetric.Visible = True
            LBL_NsMetricActual.Text = FormatNumber(Ns_Metric, 1)
            ' NsActual, and so NsCalculated, hold Ns_GPM rather than the displayed coefficienma,
            ' so the data-set lookup receives the value before the 2733.016 multiplier.
            NsActual = Ns_GPM

            ' Print results to window
            Dim NS1, Ns2 As String
            NS1 = ""
            ' The headline label shows one of the two figures depending on IsEnglishDefaultUnits,
            ' while both detail labels are filled regardless.
            LBL_Ns.Text = "Estimated Specific Speed = " & If(IsEnglishDefaultUnits, FormatNumber(coefficienma, 0), FormatNumber(Ns_Metric, 1)) & If(IsEnglishDefaultUnits, " gpm units", " m3/s units")
            LBL_Ns.Visible = True
            NsCalculated = NsActual

            ' Now suggest a pump data set
            Dim SuggestedSet As Integer
            LBL_Ns_SuggestedSet.Visible = True
            ' NsCalculated is stored at form level, outside this method, and the returned index is
            ' turned into display text by GetPumpFourQuadText.
            SuggestedSet = FormJctObj.JPump.GetSuggested4QDataSetIndex(CSng(NsCalculated), True)
            LBL_Ns_SuggestedSet.Text = GetPumpFourQuadText(SuggestedSet, False)
            LBL_SuggestedSetHeader.Visible = True
            LBL_Est_Warning.Visible = True

        Catch ex As Exception
            If Not loadFlag Then
                Common_Mod.ShowMessage(ex, Me, "An error was encountered while calculating specific speed.")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Used by every validation failure in the calculate handler to put the cursor on the box at
    ''' fault.
    ''' </summary>
    Private Sub FocusControl(ByVal ctrl As Control)
        ctrl.Focus()
    End Sub
    ''' <summary>
    ''' Recomputes the estimate from the values already in the estimator controls, with no dialog or
    ''' focus change. Unlike the click handler, it leaves the diameter boxes alone when the ratio
    ''' option is off, and the empty Catch discards any error without a message.
    ''' </summary>
    Private Sub LoadNsEstimationFromSavedValues()
        Dim response As String
        Dim silentMode As Boolean = True
        Dim response1 As MsgBoxResult
        Dim suggestedSetIndex As Integer

        Dim Q, H, Ns_Metric, Ns_GPM, speed, NsActual, BEPflowInPumpWindow, BEPheadInPumpWindow, diamScaleCoeff As Single ' Estimated specific speed variables
        Dim flowUnits, headUnits As String ' Estimated flow units and head units
        Dim speedncyc, diamcoeff, actdiamcoeff, coefficienma, coefficiendifferences As Single ' Units conversion factors
        ' Any invalid entry exits the sub silently
        ' ************** Validate entries to estimator****************
        If OPT_Est_MC.Checked Then
            ' Same checks in the same order as the click handler, but each failure returns at
            ' once.
            If OPT_Est_RatioLess1.Checked Then
                If TXT_Est_DiamMax.Text = "" Then
                    Exit Sub
                ElseIf IsNumeric(TXT_Est_DiamMax.Text) = False Then
                    Exit Sub
                ElseIf CDbl(TXT_Est_DiamMax.Text) < 0 Then
                    Exit Sub
                ElseIf TXT_Est_DiamAct.Text = "" Then
                    Exit Sub
                ElseIf IsNumeric(TXT_Est_DiamAct.Text) = False Then
                    Exit Sub
                ElseIf CDbl(TXT_Est_DiamAct.Text) < 0 Then
                    Exit Sub
                ElseIf CommonNumbers.CSingle(TXT_Est_DiamAct.Text) > CommonNumbers.CSingle(TXT_Est_DiamMax.Text) Then
                    Exit Sub
                End If
            End If
        ElseIf OPT_Est_Custom.Checked Then
            If TXT_Est_Flow.Text = "" Then
                Exit Sub
            ElseIf IsNumeric(TXT_Est_Flow.Text) = False Then
                Exit Sub
            ElseIf CDbl(TXT_Est_Flow.Text) < 0 Then
                Exit Sub
            ElseIf TXT_Est_Head.Text = "" Then
                Exit Sub
            ElseIf IsNumeric(TXT_Est_Head.Text) = False Then
                Exit Sub
            ElseIf CDbl(TXT_Est_Head.Text) < 0 Then
                Exit Sub
            End If
        End If
        If TXT_Est_Speed.Text = "" Then
            Exit Sub
        ElseIf IsNumeric(TXT_Est_Speed.Text) = False Then
            Exit Sub
        ElseIf CDbl(TXT_Est_Speed.Text) < 0 Then
            Exit Sub
        End If

        Try
            speed = CommonNumbers.CSingle(TXT_Est_Speed.Text)   ' get speed

            speedncyc = rho ' Conversion between liquid density and specific weight

            ' The flow and head option buttons decide the unit conversion of custom entries; the
            ' pump curve's BEP is in gal/min and feet, as Calculate takes it.
            If OPT_Est_MC.Checked Then ' Estimating from Manufacturer's Convention (standard case)
                ' BEP flow and head in pump window are in gpm and feet
                BEPflowInPumpWindow = CSng(BEPFlow)   ' get BEP flow
                BEPheadInPumpWindow = CSng(BEPHead / CommonNumbers.CSingle(CMB_Est_NumStages.Text))   ' get BEP head per stage
                flowUnits = "gal/min"
                headUnits = "feet"
            ElseIf OPT_Est_Custom.Checked Then
                BEPflowInPumpWindow = CommonNumbers.CSingle(TXT_Est_Flow.Text) ' get estimated flow
                BEPheadInPumpWindow = CommonNumbers.CSingle(TXT_Est_Head.Text) ' get estimated head
                flowUnits = CMB_Est_FlowUnits.Text
                headUnits = CMB_Est_HeadUnits.Text
            End If

            ' Manufacturer mode joins the volumetric path through the Or, so its fixed gal/min
            ' units are converted even when the volumetric option is not checked.
            If OPT_Est_FlowVol.Checked Or OPT_Est_MC.Checked Then ' Volumetric flow
                BEPflowInPumpWindow = BEPflowInPumpWindow * Convert_To_CFS(flowUnits) * Convert_From_CFS("m3/sec")
            ElseIf OPT_Est_FlowMass.Checked Then ' Mass flow (convert to volumetric)
                BEPflowInPumpWindow = BEPflowInPumpWindow * GetConversionFactor(UnitsType.MassFlowRate, flowUnits, "lbm/sec")
                BEPflowInPumpWindow = BEPflowInPumpWindow / rho 'ft^3/s
                BEPflowInPumpWindow = BEPflowInPumpWindow * Convert_From_CFS("m3/sec") 'm^3/s
            End If

            ' Set head units
            If OPT_Est_HeadHGL.Checked Or OPT_Est_MC.Checked Then ' HGL Head
                ' Likewise, manufacturer mode always takes this head path, with feet as its units.
                BEPheadInPumpWindow = BEPheadInPumpWindow * Convert_To_Feet(headUnits) * Convert_From_Feet("meters")
            ElseIf OPT_Est_HeadPress.Checked Then ' Pressure head
                BEPheadInPumpWindow = BEPheadInPumpWindow * GetConversionFactor(UnitsType.Pressure, headUnits, "psid")
                ' Same pressure-to-head rule as the click handler: 144 / rho when the density is
                ' positive, otherwise the fallback multiplier.
                BEPheadInPumpWindow = BEPheadInPumpWindow * If(rho > 0, 144 / rho, 2.306) * Convert_From_Feet("meters")
            End If

            ' Scale the flow and head from the manufacturer's
            ' convention based on the maximum and actual impeller diameters
            If OPT_Est_RatioLess1.Checked And OPT_Est_MC.Checked Then
                ' Scaling comes after unit conversion here, but both are plain multiplications, so
                ' the result matches the click handler, which scales first.
                diamScaleCoeff = CommonNumbers.CSingle(CommonNumbers.CSingle(TXT_Est_DiamMax.Text) / CommonNumbers.CSingle(TXT_Est_DiamAct.Text))
            Else
                ' Custom entries are never diameter-scaled.
                diamScaleCoeff = 1.0
            End If
            BEPflowInPumpWindow = BEPflowInPumpWindow * diamScaleCoeff ' scale the flow
            BEPheadInPumpWindow = BEPheadInPumpWindow * diamScaleCoeff ^ 2 ' scale the head

            ' Calculate specific speed
            Ns_Metric = speed * BEPflowInPumpWindow ^ 0.5 / BEPheadInPumpWindow ^ 0.75
            ' Same formula and constants as the click handler.
            Ns_GPM = Ns_Metric / 52.919
            coefficienma = Ns_GPM * 2733.016
            LBL_Est_NsGPM.Visible = True
            LBL_NsGPMActual.Text = FormatNumber(coefficienma, 0)
            LBL_Est_NsMetric.Visible = True
            LBL_NsMetricActual.Text = FormatNumber(Ns_Metric, 1)
            LBL_Ns.Visible = True
            NsActual = Ns_GPM

            ' Print results to window
            Dim NS1, Ns2 As String
            NS1 = ""
            LBL_Ns.Text = "Estimated Specific Speed = " & If(IsEnglishDefaultUnits, FormatNumber(coefficienma, 0), FormatNumber(Ns_Metric, 1)) & If(IsEnglishDefaultUnits, " gpm units", " m3/s units")
            LBL_Ns.Visible = True
            NsCalculated = NsActual

            ' Now suggest a pump data set
            Dim SuggestedSet As Integer
            LBL_Ns_SuggestedSet.Visible = True
            ' Same lookup as the click handler, fed Ns_GPM through NsCalculated.
            SuggestedSet = FormJctObj.JPump.GetSuggested4QDataSetIndex(CSng(NsCalculated), True)
            LBL_Ns_SuggestedSet.Text = GetPumpFourQuadText(SuggestedSet, False)
            LBL_SuggestedSetHeader.Visible = True
            LBL_Est_Warning.Visible = True

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hides the edit menu, then dispatches on the clicked item's Name, with the wait cursor shown
    ''' while the copy, paste, import or clear runs.
    ''' </summary>
    Private Sub mEditGrid_ItemClicke(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Me.Cursor = Cursors.WaitCursor ' Change cursor to look busy

        'Declarations
        Dim GD As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = GRD_FourQuad
        Dim StartingRow, StartingCol, EndingRow, EndingCol As Integer
        Dim FirstCalcedRow As Integer
        Dim blnDoNotAutosize, blnSmartPaste, blnUpdateJctCount As Boolean

        ' Load menu item
        mEditGrid.Hide()
        Select Case e.ClickedItem.Name
            ' Each case compares the clicked name with one menu item's name, and a name matching
            ' none does nothing.
            Case Is = mPaste.Name
                ' Paste grid info
                SpecWindowPasteMultipliers(GD, False)
            ' The clear empties the text of the scrollable cells only, leaving the fixed rows and
            ' columns.
            Case Is = mClear.Name
                ' clear grid
                GD.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
            Case Is = mImport.Name
                ' import grid info
                SpecWindowImportMultipliers(GD, 0, False)
            Case Is = mCopy.Name
                ' copy grid info to buffer
                SpecWindowCopyMultipliers(GD, False, False)
        End Select

        ' change cursor back and exit
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets which edit items show for the current data source and pops the menu up; the sender must
    ''' be a Button for the height cast.
    ''' </summary>
    Private Sub BTN_EditTransGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clear, Import and Paste appear only for data-source index 1, and Copy's visibility is
        ' not changed here.
        If CMB_FourQuadDataSource.SelectedIndex = 1 Then
            mClear.Visible = True
            mImport.Visible = True
            mPaste.Visible = True
        Else
            mClear.Visible = False
            mImport.Visible = False
            mPaste.Visible = False
        End If
        ' Using the button's height as the y offset puts the menu's top at the button's bottom
        ' edge.
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height) ' pops a menu below button
    End Sub
#End Region

End Class
