' Manages the non-Newtonian and laminar correction settings of a slurry and solids definition
' control. The settings are a checked list of junction types, four loss-correction checkboxes, a
' fittings method choice and two ATKF checkboxes, and they are moved between the form and
' ComponentData.SystemData as bit-packed integers. LoadATKFInfo copies SystemData onto the
' controls and TransferATKFInfo copies them back; the user-default buttons pass preferences
' through SystemData and then restore the model's own fields. LoadNonNewtonianJctsIntoList must
' fill the junction list before SelectNonNewtonianJcts or ReturnSelectedNonNewtonianJcts can work,
' because both read the type number stored as each item's value. The remaining code sets tab
' visibility, converts bulk modulus units and lays out the slurry frames.
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

#Region "Characterization Tab Non-Newtonian Jcts"
    ''' <summary>
    ''' Adds one item for each junction type from 1 to 29 that IsJctTypeValidForApp accepts, storing
    ''' the type number as the item value. That value is the bit position later read by
    ''' SelectNonNewtonianJcts and ReturnSelectedNonNewtonianJcts.
    ''' </summary>
    Private Sub LoadNonNewtonianJctsIntoList()
        Dim JctType As Integer
        With Me.LST_NonNewtonianJctApply
            .BindStart()
            For JctType = 1 To 29
                If IsJctTypeValidForApp(JctType) Then
                    Select Case JctType
                        ' Types 11, 17, 18, 19 and 28 are never offered, so
                        ' ReturnSelectedNonNewtonianJcts can never set their bits.
                        Case 11, 17, 18, 19, 28
                            '  Do not list this type.
                        Case 9
                            ' Type 9 keeps its plain number as the value; only its display text
                            ' gets the suffix.
                            Call .AFTListAdd(ComponentData.JunctionTypeText(JctType) & " (non-controlling)", JctType)
                        Case Else
                            Call .AFTListAdd(ComponentData.JunctionTypeText(JctType), JctType)
                    End Select
                End If
            Next
            Call .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' Checks each item whose type number is a set bit of JctListValue and unchecks every other
    ''' item, so the list fully reflects the value, and bits for unlisted types are ignored. For
    ''' example, a value with bits 3 and 7 set leaves exactly the items for types 3 and 7 checked.
    ''' </summary>
    Private Sub SelectNonNewtonianJcts(ByVal JctListValue As Integer)
        Dim iVal As Integer
        Dim i As Integer

        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                iVal = .Items(i).Value
                If GetBit(iVal, JctListValue) = 1 Then
                    Call .SetItemChecked(i, True)
                Else
                    Call .SetItemChecked(i, False)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Builds the mask from zero, setting the bit numbered by each checked item's type, and returns
    ''' 0 when nothing is checked. Because it starts from 0, a value shown through
    ''' SelectNonNewtonianJcts loses any bits for types the list does not offer.
    ''' </summary>
    Private Function ReturnSelectedNonNewtonianJcts() As Integer
        Dim i As Integer
        Dim NewVal As Integer = 0

        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    Call PutBit(1, .Items(i).Value, NewVal)
                End If
            Next
        End With
        Return NewVal
    End Function

    ''' <summary>
    ''' Checks every listed junction type; unlisted types still stay out of the mask.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianJctsAll.Click
        Dim i As Integer

        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                Call .SetItemChecked(i, True)
            Next
        End With
    End Sub

    Private Sub BTN_NonNewtonianJctsNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianJctsNone.Click
        Dim i As Integer

        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                Call .SetItemChecked(i, False)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Puts the application defaults on the form: equivalent-length fittings, ATKF off in turbulent
    ''' flow, all four loss corrections on, and the junction list from
    ''' GetNonNewtonianJctApplyDefault. CHK_ATKFImproved is left as it is, and SystemData is only
    ''' written later by TransferATKFInfo.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAppDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianAppDefault.Click
        Dim JctListValue As Integer

        With Me
            .OPT_Fittings_EqLen.Checked = True
            .CHK_ATKFInTurbulent.Checked = False
            .CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
            .CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
            .CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
            .CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

            JctListValue = GetNonNewtonianJctApplyDefault()
            Call SelectNonNewtonianJcts(JctListValue)
        End With
    End Sub

#End Region 'Characterization Tab Non Newtonian

    Private Sub SystemPropertiesForm_Fathom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call CommonControls.SetFonts(Me)
        ' The Edit Fluids button starts disabled when the basic slurry type is chosen at load.
        If Me.OPT_SlurryType_Basic.Checked Then Me.BTN_EditFluids.enabled = False

    End Sub

#Region "Solid Calcs"

   
#End Region

    Private Sub CHK_SolidBulkModulusOverride_CheckedChanged(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidBulkModulusOverride.CheckedChanged
        ' Changes raised while LoadFlag is set are ignored, so loading the form does not lock the
        ' field or reload the value.
        If LoadFlag Then Exit Sub
        With Me
            Select Case CommonControls.GetOption(.FRM_SolidProps)
                ' Only option 2 of the FRM_SolidProps group reacts; with any other option the
                ' checkbox changes nothing but the highlight call below.
                Case 2
                    If .CHK_SolidBulkModulusOverride.CheckState = CheckState.Unchecked Then
                        Call CommonControls.EnableTextBox(.TXT_SolidBulkModulus, False, False, False)
                        Call CommonControls.ChangeTextBoxEditing(False, .TXT_SolidBulkModulus)
                        .CMB_SolidBulkModulusUnits.Enabled = False
                        ' Turning the override off locks the field and reloads the bulk modulus
                        ' through LoadSolidProperties, which replaces the typed value.
                        Call LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
                    Else
                        Call CommonControls.EnableTextBox(.TXT_SolidBulkModulus, True, False, False)
                        Call CommonControls.ChangeTextBoxEditing(True, .TXT_SolidBulkModulus)
                        .CMB_SolidBulkModulusUnits.Enabled = True
                    End If
            End Select
        End With
        Call Me.ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Tag holds the unit selected before this change, so each new choice converts from the old
    ''' unit to the new one.
    ''' </summary>
    Private Sub CMB_SlurryBulkModulusUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_SlurryBulkModulusUnits.SelectedIndexChanged
        Dim NewVal As Single
        Dim NewTag As String

        With CMB_SlurryBulkModulusUnits
            If Me.FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                ' Conversion runs only in simple-slurry mode, with a non-empty pure fluid value, a
                ' real selection and a known old unit; both bulk modulus boxes are converted with
                ' the same pair of units.
                If (Not String.IsNullOrEmpty(Me.TXT_PureFluidBulkModulus.Text)) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    NewTag = CStr(.Tag)
                    NewVal = CSingle(Me.TXT_PureFluidBulkModulus.Text)
                    NewVal = ConvertPressure(NewVal, NewTag, .Text)
                    Me.TXT_PureFluidBulkModulus.Text = ToSTR(NewVal)
                    NewVal = CSingle(Me.TXT_SlurryBulkModulus.Text)
                    NewVal = ConvertPressure(NewVal, NewTag, .Text)
                    Me.TXT_SlurryBulkModulus.Text = ToSTR(NewVal)
                End If
            End If
            ' Tag is updated even when no conversion ran, so the next change converts from the
            ' unit now shown.
            .Tag = .Text
        End With
    End Sub

    Private Sub BTN_SetAsDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SetAsDefault.Click
        Dim ATKFDeck As Integer
        Dim MethodDeck As Integer
        Dim JctsUsedDeck As Integer
        Dim TurbulentDeck As Boolean
        Dim ATKFMethodDeck As Integer
        Dim AppliedDeck As Boolean

        Try
            ' The current model's six non-Newtonian fields are copied aside, the form values are
            ' pushed into SystemData so the preferences writer sees them, and then the copies are
            ' put back. Saving defaults therefore leaves this model's settings as they were until
            ' OK is pressed.
            If ShowMessage("Setting current window system data for laminar and non-newtonian correction preferences as the default will erase " & _
                    "all previous user default settings. Are you sure you want to change the user defaults?", _
                     MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , _
                     MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                ' TransferATKFInfo writes SystemData only when mvarFormUsageType is 1; in any
                ' other usage the preferences writer sees the model's current values. The prompt's
                ' default button is No.
                With ComponentData.SystemData
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    ATKFDeck = .KCorrectForNonnewtonian
                    MethodDeck = .KCorrectForNonnewtonianMethod
                    JctsUsedDeck = .KCorrectForNonnewtonianJctsUsed
                    TurbulentDeck = .UseATKFInTurbulent
                    ATKFMethodDeck = .ATKFMethod
                    AppliedDeck = .KCorrectForNonnewtonianApplied
                    Try
                        Call TransferATKFInfo()
                        Call Write_INI_SystemDataPreferences()
                    Finally
                        ' These six fields, including KCorrectForNonnewtonianApplied, are restored
                        ' even when writing the preferences does not complete.
                        .KCorrectForNonnewtonian = ATKFDeck
                        .KCorrectForNonnewtonianMethod = MethodDeck
                        .KCorrectForNonnewtonianJctsUsed = JctsUsedDeck
                        .UseATKFInTurbulent = TurbulentDeck
                        .ATKFMethod = ATKFMethodDeck
                        .KCorrectForNonnewtonianApplied = AppliedDeck
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    End Try
                End With
                ' After a confirmed save, focus moves to OK when it is visible and enabled.
                With BTN_OK
                    If .Visible And .enabled Then .Focus()
                End With
            End If
        Catch ex As Exception
            ' Failures in the prompt, the transfer or the write are reported here, after Finally
            ' has already restored the six fields.
            Call ShowMessage(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the user default preferences on the form without changing the model. The INI values
    ''' are read into SystemData, LoadATKFInfo shows them on the controls, and five model fields are
    ''' then put back. Unlike BTN_SetAsDefault_Click, KCorrectForNonnewtonianApplied is not copied
    ''' aside, so it keeps whatever value the read leaves.
    ''' </summary>
    Private Sub BTN_UserDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_UserDefault.Click
        Dim ATKFDeck As Integer
        Dim MethodDeck As Integer
        Dim JctsUsedDeck As Integer
        Dim TurbulentDeck As Boolean
        Dim ATKFMethodDeck As Integer
        On Error GoTo ErrHandler
        Dim Status As Integer
        Dim DecksSaved As Boolean = False
        ' In EXE_Mode, Resume Next replaces the handler: a failing line is skipped and ErrHandler
        ' is not reached.
        If EXE_Mode Then On Error Resume Next

        Call CheckINIFile(Status)
        ' A status of -1 from CheckINIFile ends the click before any field is touched.
        If Status = -1 Then Exit Sub

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ATKFDeck = ComponentData.SystemData.KCorrectForNonnewtonian
        MethodDeck = ComponentData.SystemData.KCorrectForNonnewtonianMethod
        JctsUsedDeck = ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed
        TurbulentDeck = ComponentData.SystemData.UseATKFInTurbulent
        ATKFMethodDeck = ComponentData.SystemData.ATKFMethod
        ' DecksSaved tells the handler whether the copies hold real values, so an error before
        ' this point does not overwrite SystemData with the locals' zero and False defaults.
        DecksSaved = True
        Call Read_INI_SystemDataPreferences(ComponentData.SystemData)
        Call LoadATKFInfo()
        ComponentData.SystemData.KCorrectForNonnewtonian = ATKFDeck
        ComponentData.SystemData.KCorrectForNonnewtonianMethod = MethodDeck
        ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed = JctsUsedDeck
        ComponentData.SystemData.UseATKFInTurbulent = TurbulentDeck
        ComponentData.SystemData.ATKFMethod = ATKFMethodDeck
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        With BTN_OK
            If .Visible And .enabled Then .Focus()
        End With
        Exit Sub

ErrHandler:
        ' Restores the same five fields as the normal path, so a failed read or load does not
        ' leave preference values in the model.
        If DecksSaved Then
            ComponentData.SystemData.KCorrectForNonnewtonian = ATKFDeck
            ComponentData.SystemData.KCorrectForNonnewtonianMethod = MethodDeck
            ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed = JctsUsedDeck
            ComponentData.SystemData.UseATKFInTurbulent = TurbulentDeck
            ComponentData.SystemData.ATKFMethod = ATKFMethodDeck
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Call ShowMessage(Err.GetException(), Me)

    End Sub

#Region "Transfer ATKF Info"
    ''' <summary>
    ''' Copies SystemData onto the correction controls and is the inverse of TransferATKFInfo; any
    ''' method other than pipe friction or ATKF selects the None option.
    ''' </summary>
    Private Sub LoadATKFInfo()
        With ComponentData.SystemData
            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then
                Me.OPT_Fittings_FrictionRatio.Checked = True
            ElseIf .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                Me.OPT_Fittings_EqLen.Checked = True
            Else
                Me.OPT_Fittings_None.Checked = True
            End If
            ' Bits 1 to 4 of KCorrectForNonnewtonian drive the four checkboxes; a bit of 1 maps to
            ' CheckState.Checked and 0 to Unchecked.
            Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = GetBit(1, .KCorrectForNonnewtonian)
            Me.CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = GetBit(2, .KCorrectForNonnewtonian)
            Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = GetBit(3, .KCorrectForNonnewtonian)
            Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = GetBit(4, .KCorrectForNonnewtonian)

            Call SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)

            If .UseATKFInTurbulent Then
                Me.CHK_ATKFInTurbulent.Checked = True
            Else
                Me.CHK_ATKFInTurbulent.Checked = False
            End If

            ' Any method other than atkfOriginal is shown as improved.
            If .ATKFMethod = ATKFMethodEnum.atkfOriginal Then
                Me.CHK_ATKFImproved.Checked = False
            Else
                Me.CHK_ATKFImproved.Checked = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the form's correction settings into SystemData, but only when mvarFormUsageType is 1;
    ''' otherwise it changes nothing.
    ''' </summary>
    Private Sub TransferATKFInfo()
        With ComponentData.SystemData
            If mvarFormUsageType = 1 Then
                ' Clearing the mask first drops any bit other than the four set below. For
                ' example, a stored value with bit 5 set comes back holding only the checkbox bits
                ' 1 to 4.
                .KCorrectForNonnewtonian = 0
                If Me.OPT_Fittings_FrictionRatio.Checked Then
                    .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction
                ElseIf OPT_Fittings_EqLen.checked then 
                    .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF
                ELSE
                    ' With None chosen, KCorrectForNonnewtonianMethod keeps its previous value and
                    ' only the Applied flag is cleared.
                    ComponentData.SystemData.KCorrectForNonnewtonianApplied = False
                End If
                ' A ComplexityLevel of 100 or more also clears the Applied flag, whichever method
                ' is chosen.
                If Not (GlobalDeclarations.ComplexityLevel < 100) Then ComponentData.SystemData.KCorrectForNonnewtonianApplied = False

                ' Each check state's numeric value is stored as the bit: 1 for Checked and 0 for
                ' Unchecked.
                Call PutBit(CInteger(CStr(Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState)), 1, .KCorrectForNonnewtonian)
                Call PutBit(CInteger(CStr(Me.CHK_NonNewtonianCorrectionToLosses_JctK.CheckState)), 2, .KCorrectForNonnewtonian)
                Call PutBit(CInteger(CStr(Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState)), 3, .KCorrectForNonnewtonian)
                Call PutBit(CInteger(CStr(Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState)), 4, .KCorrectForNonnewtonian)

                .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()

                ' Turbulent ATKF is stored only when the stored method is ATKF and the box is
                ' checked. Because None leaves the method unchanged, an earlier ATKF method still
                ' lets the checked box through.
                .UseATKFInTurbulent = False
                If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                    If Me.CHK_ATKFInTurbulent.Checked Then .UseATKFInTurbulent = True
                End If

                If CHK_ATKFImproved.Checked Then
                    .ATKFMethod = ATKFMethodEnum.atkfImproved
                Else
                    .ATKFMethod = ATKFMethodEnum.atkfOriginal
                End If
            End If
        End With
    End Sub

#End Region 'Transfer ATKF Info

#Region "Fluid Properties/Specific Gravity"

#End Region 'Fluid Properties/specific gravity

#Region "Database Functionality"
    ''' <summary>
    ''' Maps the checked database option to a fluid type code, and the first checked option decides.
    ''' Three options give codes 1, 4 and 5 directly, and two options each choose between a pair of
    ''' codes, 2 or 3 and 6 or 7.
    ''' </summary>
    Private Function GetFluidTypeFromForm() As Integer
        With Me
            If .OPT_Database_AFTStandard.Checked Then Return 1
            If .OPT_Database_Chempak.Checked Then
                'Detect if we have the standard library or this project's library
                If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes(0).Nodes.Count > 0 Then
                    Return 3
                Else
                    Return 2
                End If
            End If
            If .OPT_Database_ASMESteam.Checked Then Return 4
            If .OPT_Database_RefProp.Checked Then
                If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes(0).Nodes.Count > 0 Then
                    Return 7
                Else
                    Return 6
                End If
            End If
            If .OPT_Database_BayerLiquor.Checked Then Return 5
            ' No checked database option gives 0.
            Return 0
        End With
    End Function

#End Region 'Database Functionality

    Private Sub LVW_AvailableFluids_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVW_AvailableFluids.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Reduces the control to its fluid data tab and hides both OK and Cancel.
    ''' </summary>
    Friend Sub SetupFluidForAnalysisSetupForm()
        Me.SSTab.SelectedTab = Me.SSTab_FluidData
        Me.SSTab_FluidData.TabVisible = True
        Me.SSTab_SystemData.TabVisible = False
        Me.SSTab_ViscosityModel.TabVisible = False
        Me.BTN_OK.Visible = False
        Me.BTN_Cancel.Visible = False
    End Sub


    Friend Sub SetupEnvironmentalPropertiesForAnalysisSetupForm()
        SSTab.SelectedTab = Me.SSTab_SystemData
        Me.SSTab_FluidData.TabVisible = False
        Me.SSTab_SystemData.TabVisible = True
        Me.SSTab_ViscosityModel.TabVisible = False
        Me.BTN_EditFluids.Visible = False
        ' SameAsParent takes the horizontal place of the hidden Edit Fluids button.
        BTN_SameAsParent.Left = BTN_EditFluids.Left

        Me.BTN_Cancel.Visible = False
        Me.BTN_OK.Visible = False
        ' OK stays hidden but still anchors the button row: it sits 10 px below the tab control at
        ' x 245, with Help 10 px to its right and SameAsParent on the same row. With a tab bottom
        ' of 400 and an OK width of 75, OK sits at top 410 and Help at left 330.
        Me.BTN_OK.Top = CType(Me.SSTab, Control).Bottom + 10
        Me.BTN_OK.Left = 245
        Me.BTN_Help.Top = BTN_OK.Top
        Me.BTN_Help.Left = BTN_OK.Left + Me.BTN_OK.Width + 10
        Me.BTN_SameAsParent.Top = BTN_OK.Top

    End Sub

    ''' <summary>
    ''' Lays out the slurry frames for the current usage and slurry mode, sizing Panel1 from the
    ''' visible frames and placing PNL_Buttons 5 px below it.
    ''' </summary>
    Private Sub PlaceSlurryControls()

        PNL_SlurryModes.Location = New Point(10, 10)

        FRM_FluidProps.Visible = False
        FRM_SlurryProps.Visible = False

        If SlurryFormUsage = SlurryFormUsageEnum.Solids Then
            Me.FRM_VsmCalc.Visible = False
            PNL_Buttons.Location = New Point(FRM_SolidProps.Left, FRM_SolidProps.Bottom + 5)
            ' The panel height is the two frames plus a 20 px margin, so frames of 200 and 100 px
            ' give 320. The buttons are placed after this line because their position depends on
            ' Panel1.Bottom.
            Me.Panel1.Height = FRM_SolidProps.Height + FRM_CalcMethod.Height + 20
            PNL_Buttons.Location = New Point(FRM_SolidProps.Left, Panel1.Bottom + 5)
        Else
            FRM_SolidProps.Visible = False
            FRM_SlurryProps.Visible = True
            FRM_SlurryProps.Left = FRM_CalcMethod.Left
            FRM_SlurryProps.Top += 2                        'Adjust for better alignment with the SSTab
            ' The panel height here is three frames plus 20 px, and the buttons follow below it
            ' once FRM_VsmCalc is placed.
            Me.Panel1.Height = FRM_SlurryProps.Height + FRM_VsmCalc.Height + FRM_CalcMethod.Height + 20
            FRM_SlurryProps.Top = PNL_SlurryModes.Bottom + 15
            Me.FRM_VsmCalc.Location = New Point(FRM_SlurryProps.Left, FRM_SlurryProps.Bottom + 5)

            PNL_Buttons.Location = New Point(FRM_VsmCalc.Left, Panel1.Bottom + 5)

            'Hide some controls used in Viscosity model Detail screen
            FRM_MeshData.Visible = False
            CHK_UseMeshData.Visible = False

            ' In the Jalbelia mode the solid and slurry frames sit side by side at the top, and
            ' Panel1 shrinks to the solid frame plus 10 px. The buttons are therefore placed again
            ' below the new bottom.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                FRM_SolidProps.Visible = True
                FRM_SolidProps.Location = New Point(5, 5)
                FRM_SlurryProps.Location = New Point(FRM_SolidProps.Right + 5, 5)
                FRM_BayerLiquor.Visible = False
                Panel1.Height = FRM_SolidProps.Height + 10
                PNL_Buttons.Location = New Point(FRM_VsmCalc.Left, Panel1.Bottom + 5)
            End If
        End If
    End Sub
End Class
