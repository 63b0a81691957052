' Handles the fluid-library option buttons and the unit and range controls of the heat-transfer
' user control. Each library handler runs only for the button being checked and only when no
' restore is in progress. It resets the solids frames in some slurry modes and asks before
' discarding a mixture, which is a tree with more than one node. It then lays out and clears the
' controls, loads that library's fluids and records the choice in LastDatabaseChoice.
' RestoreLastDatabaseOption uses that value and the mblnRestoringLibrary flag to undo a declined
' switch. The unit combo handlers keep the previous unit in each combo's Tag, so a value can be
' converted when the unit changes.
Option Compare Text

Imports CodeBase.GlobalDeclarations

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets the text and visibility of LBL_TempRange for the fluid type on the form. Any fluid type
    ''' or independent-variable type not matched below leaves the label exactly as it was. The
    ''' "#####.##" format has no required digits and rounds to two places, so 98.456 shows as
    ''' "98.46". A minimum within 0.05 of zero, such as 0.03, is written as a fixed "0.0" instead of
    ''' being formatted.
    ''' </summary>
    Private Sub UpdateTemperatureRange()
        'Updates the min-max temperature label

        Dim fluidType As fluidtypeEnum
        Dim formMinTemp As Single
        Dim formMaxTemp As Single

        fluidType = GetFluidTypeFromForm()

        ' A project fluid has its own MinTemp and MaxTemp, while the library cases use the cached
        ' TempMinTemperature and TempMaxTemperature values directly.
        Select Case fluidType
            Case fluidtypeEnum.fluidtypeProjectFluid
                Dim newTempMin As Single
                Dim newTempMax As Single
                With CurrentFluidObj
                    Select Case .IndependentVariableType
                        Case Fluid.independentvartypeEnum.independentvartypeTemperature
                            ' The fluid stores its limits in its own TemperatureUnits, so both
                            ' limits are converted to the preferred temperature unit before
                            ' display; the unit suffix shown after them matches.
                            newTempMin = ConvertTemperature(.MinTemp, .TemperatureUnits, ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature))
                            newTempMax = ConvertTemperature(.MaxTemp, .TemperatureUnits, ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature))
                            If Math.Abs(newTempMin) > 0.05 Then
                                LBL_TempRange.Text = "Range: " & Format(newTempMin, "#####.##").Trim & " to " & Format(newTempMax, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                            Else
                                LBL_TempRange.Text = "Range: 0.0 to " & Format(newTempMax, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                            End If
                            LBL_TempRange.Visible = True
                        ' Solids-concentration and Bingham fluids are keyed on percent rather than
                        ' temperature, so their range is the fixed 0 to 100 text.
                        Case Fluid.independentvartypeEnum.independentvartypeSolidsConcentration, Fluid.independentvartypeEnum.independentvartypeBingham
                            LBL_TempRange.Text = "Range: 0 to 100 percent"
                            LBL_TempRange.Visible = True
                    End Select
                End With
            Case fluidtypeEnum.fluidtypeChempakMixture, fluidtypeEnum.fluidtypeChempakConstant
                ' The label is updated only when the converted maximum is positive; otherwise its
                ' earlier text and visibility stay. For example, a minimum of -10.5 has a
                ' magnitude above 0.05 and is printed as "-10.5".
                If ConvertTemperature(TempMaxTemperature, ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature), "") > 0 Then
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                    End If
                    LBL_TempRange.Visible = True
                End If
            Case fluidtypeEnum.fluidtypeHTFMixture
                'Use cached max ranges, which are static per Mix.
                If ConvertTemperature(TempMaxTemperature, ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature), "") > 0 Then
                    ' A minimum within 0.05 of zero is shown as 0.0.
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                    End If
                    LBL_TempRange.Visible = True
                End If
            ' Same rule as the Chempak and HTF branches, applied to the CoolProp fluid types.
            Case fluidtypeEnum.fluidtypeCoolPropMixture, fluidtypeEnum.fluidtypeCoolPropConstant
                If ConvertTemperature(TempMaxTemperature, ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature), "") > 0 Then
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ParameterData.PreferredUnits(UnitsEnum.UnitsTemperature)
                    End If
                    LBL_TempRange.Visible = True
                End If
            ' A Chempak phase fluid gets no range line, so the label is hidden.
            Case fluidtypeEnum.fluidtypeChempakPhase
                LBL_TempRange.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Relabels the independent-variable row and reloads its unit combo to match the current fluid:
    ''' either percent for solids concentration and Bingham project fluids, or temperature units for
    ''' everything else.
    ''' </summary>
    Private Sub SetupIndependentType()
        Dim priorUnits As String
        Dim ivarunitsNew As String 'used to hold unit variable
        Dim formMinTemp As Single
        Dim formMaxTemp As Single

        If (GetFluidTypeFromForm() = fluidtypeEnum.fluidtypeProjectFluid) And (CurrentFluidObj.IndependentVariableType = Fluid.independentvartypeEnum.independentvartypeSolidsConcentration Or CurrentFluidObj.IndependentVariableType = Fluid.independentvartypeEnum.independentvartypeBingham) Then
            LBL_Temperature.Text = "Solids Concen&tration:"
            LBL_Temperature.Top = 40
            ' The percent case puts a single entry in the combo and selects it, so any earlier
            ' temperature-unit selection is discarded.
            ivarunitsNew = GetCustomDisplayUnit(UnitsEnum.UnitsPercent, "Percent")
            With CMB_TemperatureUnits
                .BindStart()
                .AFTListAdd(ivarunitsNew, "Percent", -1)
                .BindEnd()
                .SelectedIndex = 0
            End With
        Else
            LBL_Temperature.Text = "&Temperature:"
            ' The label sits higher when the Bayer liquor library is chosen, because that layout
            ' places the temperature row differently.
            If OPT_Database_BayerLiquor.Checked Then
                LBL_Temperature.Top = 21
            Else
                LBL_Temperature.Top = 45
            End If
            'Preserve current selectected units though the combo loading.
            priorUnits = CMB_TemperatureUnits.Text
            ' Note: passing a property in ByRef call is ok for EXTERNAL function(?)
            Load_Temperature_Units(CMB_TemperatureUnits)
            ' On the first load the combo has no text, so the default selection made by
            ' Load_Temperature_Units is kept; otherwise the unit the user had is looked up by its
            ' text and reselected.
            If Not String.IsNullOrEmpty(priorUnits) Then
                'Set to saved unit values
                CMB_TemperatureUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_TemperatureUnits, priorUnits, False, False)
            End If
        End If
        'Store IndependentVar using Tag value so it's easy to extract.
        CMB_TemperatureUnits.Tag = ToSTR(CurrentFluidObj.IndependentVariableType)
    End Sub
    ''' <summary>
    ''' Unless the Unspecified library is chosen, the property values come from a library, so any
    ''' mouse selection in the vapor pressure box is cancelled when the button is released.
    ''' </summary>
    Private Sub TXT_VaporPressure_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_VaporPressure.MouseUp

        If (OPT_Database_Unspecified.Checked = False) Then
            'No mouse selection allowed.
            TXT_VaporPressure.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the vapor pressure box: mouse selection is only kept for the Unspecified
    ''' library.
    ''' </summary>
    Private Sub TXT_Viscosity_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Viscosity.MouseUp

        If (OPT_Database_Unspecified.Checked = False) Then
            'No mouse selection allowed.
            TXT_Viscosity.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' The result is true only for a Chempak mixture whose tree holds exactly one node and whose
    ''' selected node's Tag gives a SysPropGetIR value from 600 to 755 inclusive. For example, 600
    ''' and 755 give True, while 599 or 756 give False. The ElseIf order means the tree is read only
    ''' after the first two tests pass.
    ''' </summary>
    Private Function IsLDBFluid() As Boolean

        If (GetFluidTypeFromForm() <> fluidtypeEnum.fluidtypeChempakMixture) Then
            IsLDBFluid = False
        ElseIf (TVW_ProjectFluids.Nodes.Count() <> 1) Then
            IsLDBFluid = False
        ElseIf (SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) < 600) Or (SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) > 755) Then
            IsLDBFluid = False
        Else
            IsLDBFluid = True
        End If
    End Function

    ''' <summary>
    ''' Returns True only for a project fluid whose independent variable is Bingham. The Nothing
    ''' check comes first because the And on the next line evaluates both sides, so the property
    ''' read would run for every fluid type.
    ''' </summary>
    Private Function FluidIsBingham() As Boolean

        FluidIsBingham = False

        If CurrentFluidObj IsNot Nothing Then
            If (GetFluidTypeFromForm() = fluidtypeEnum.fluidtypeProjectFluid) And (CurrentFluidObj.IndependentVariableType = Fluid.independentvartypeEnum.independentvartypeBingham) Then
                FluidIsBingham = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps the index 0 to 3 to the note text shown for that modeling mode; index 0 gives an empty
    ''' note. Any other index matches no Case, so the function returns Nothing. For index 2, a
    ''' ComplexityLevel of 100 or more drops the "Single Fluid" wording.
    ''' </summary>
    Private Function GetVariablePropertyNote(ByRef Index As Integer) As String

        Select Case Index
            Case 0
                GetVariablePropertyNote = ""
            Case 1
                GetVariablePropertyNote = "Note: For Variable Property modeling, the properties in the Fluid section are the defaults." + " " + "The actual properties used in each pipe depend on user input in each Pipe Properties window."
            Case 2
                If ComplexityLevel >= 100 Then
                    GetVariablePropertyNote = "Note: For Heat Transfer modeling, the properties in the Fluid section are the defaults." + " " + "The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                Else
                    GetVariablePropertyNote = "Note: For Single Fluid Heat Transfer modeling, the properties in the Fluid section are the defaults." + " " + "The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                End If
            Case 3
                GetVariablePropertyNote = "Note: For Heat Transfer modeling with multiple fluids, the properties in the Fluid section are merely defaults." + " " + "The specific fluid used in each pipe is specified by clicking the respective Fluid Group cell buttons below. To create Fluid Groups, go to 'Edit->Groups->Create...' from the Workspace menu commands." + " " + "The property values used in each pipe further depend on user input and the final hydraulic and thermal solution."
        End Select
    End Function

    Friend Sub ShowGroupFluid(ByRef FormPipeObj As Pipe_Cls)

    End Sub

    ''' <summary>
    ''' Converts the K value already typed into the newly selected unit, using the unit kept in the
    ''' combo's Tag as the old unit. For example, with a conversion factor of 1000 between the two
    ''' units, 0.002 becomes 2. If the Tag does not hold a known unit, the text is left as it is.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_K_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_K.SelectedIndexChanged
        Dim inK_Text As String
        Dim inK_Single As Single, do_K_Single As Single
        Dim inK_Unit As String, do_K_Unit As String

        If Me.FluidIsBingham() Then
            inK_Text = TXT_ViscModelValue_K.Text
            ' The text is parsed with CSingle and the result multiplied by the plastic-viscosity
            ' conversion factor from the old unit to the new one.
            inK_Single = CSingle(inK_Text, False, False)
            'Retrieve previous data enetered
            inK_Unit = CStr(CMB_ViscModelUnits_K.Tag)
            If UnitsExist(inK_Unit) And CMB_ViscModelUnits_K.Text.Length > 0 Then
                do_K_Single = inK_Single * Units_Mod.GetConversionFactor(UnitsEnum.UnitsPlasticViscosity, inK_Unit, CMB_ViscModelUnits_K.Text)
                TXT_ViscModelValue_K.Text = ToSTR(do_K_Single)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then
            ' For the rheological constant calculation, K is converted only for the power-law and
            ' Bingham models, and only when the value is positive and both units are known.
            If CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscPowerLaw OrElse CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscBingham Then
                inK_Text = TXT_ViscModelValue_K.Text
                inK_Single = CSingle(inK_Text, False, False)
                'Retrieve previous data enetered
                inK_Unit = CStr(CMB_ViscModelUnits_K.Tag)
                If UnitsExist(inK_Unit) And inK_Single > 0 And UnitsExist(CMB_ViscModelUnits_K.Text) Then
                    'User is cycling thru units of a database entered unit.
                    do_K_Single = inK_Single * Units_Mod.GetConversionFactor(UnitsEnum.UnitsPlasticViscosity, inK_Unit, CMB_ViscModelUnits_K.Text)
                    TXT_ViscModelValue_K.Text = ToSTR(do_K_Single)
                End If
            End If
        End If
        ' The Tag is updated after every change, whether or not a conversion ran, so the next
        ' change converts from the unit now shown; moving this line earlier would make old and new
        ' units the same.
        CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
    End Sub

    ''' <summary>
    ''' Mirrors the K handler for the second model value, but converts it as a pressure through
    ''' ConvertPressure. In the rheological branch the value is converted only for the Bingham
    ''' model. Under power law the number is kept as typed and only the Tag moves to the new unit.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_n_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_n.SelectedIndexChanged
        Dim inN_Text As String
        Dim inN_Single As Single, do_N_Single As Single
        Dim inN_Unit As String, do_N_Unit As String

        If Me.FluidIsBingham() Then
            inN_Text = TXT_ViscModelValue_n.Text
            inN_Single = CSingle(inN_Text, False, False)
            'Retrieve previous data enetered
            inN_Unit = CStr(CMB_ViscModelUnits_n.Tag)
            ' For a Bingham project fluid, any non-empty new unit triggers a conversion; unlike
            ' the rheological branch, there is no check that the value is positive.
            If UnitsExist(inN_Unit) And CMB_ViscModelUnits_n.Text.Length > 0 Then
                do_N_Single = ConvertPressure(inN_Single, inN_Unit, CMB_ViscModelUnits_n.Text, -1)
                TXT_ViscModelValue_n.Text = ToSTR(do_N_Single)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then
            If CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscPowerLaw OrElse CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscBingham Then
                inN_Text = TXT_ViscModelValue_n.Text
                inN_Single = CSingle(inN_Text, False, False)
                'Retrieve previous data enetered
                inN_Unit = CStr(CMB_ViscModelUnits_n.Tag)
                If UnitsExist(inN_Unit) And inN_Single > 0 And UnitsExist(CMB_ViscModelUnits_n.Text) Then
                    If CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscBingham Then
                        'User is cycling thru units of a database entered unit.
                        do_N_Single = ConvertPressure(inN_Single, inN_Unit, CMB_ViscModelUnits_n.Text, -1)
                        TXT_ViscModelValue_n.Text = ToSTR(do_N_Single)

                    End If
                End If
            End If
        End If

        ' Records the shown unit as the old unit for the next change; this runs on every path, as
        ' in the K handler.
        CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text

    End Sub

    ''' <summary>
    ''' Selecting automatic correction disables the correction box and empties it, so no user value
    ''' is left behind.
    ''' </summary>
    Private Sub OPT_CorrectionFactor_Automatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_Automatic.CheckedChanged
        'These value can change with Dryness method, so reset focus
        Dim newHLColor As Color
        Dim resetColor As Color
        resetColor = TXT_Dryness.BackColor
        If ParameterData.Highlight Then
            newHLColor = GetHighlightColor()
        Else
            newHLColor = resetColor
        End If

        EnableTextBox(TXT_Correction, False, False, False)
        TXT_Correction.Text = ""

    End Sub

    ''' <summary>
    ''' Selecting user correction enables the correction box and moves focus to it so the value can
    ''' be typed at once.
    ''' </summary>
    Private Sub OPT_CorrectionFactor_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_User.CheckedChanged
        'These value can change with Dryness method, so reset focus
        Dim newHLColor As Color
        Dim resetColor As Color
        resetColor = TXT_Dryness.BackColor
        If ParameterData.Highlight Then
            newHLColor = GetHighlightColor()
        Else
            newHLColor = resetColor
        End If

        EnableTextBox(TXT_Correction, True, False, False)
        With TXT_Correction
            ' Focus is asked for only when the box is enabled and visible, since a hidden or
            ' disabled control cannot take it.
            If .Enabled And .Visible Then .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Switches to the standard library: resets slurry-dependent frames, asks before discarding a
    ''' mixture, clears both fluid lists and reloads the available list from the standard library.
    ''' LastDatabaseChoice is set only at the very end, so an early exit or an exception keeps the
    ''' previous value.
    ''' </summary>
    Private Sub OPT_Database_AFTStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_AFTStandard.CheckedChanged
        'Sets AFT Fathom Standard Database

        Try

            ' CheckedChanged also fires for the button being unchecked, and it fires again when
            ' RestoreLastDatabaseOption re-checks an option; both cases return at once.
            If Not OPT_Database_AFTStandard.Checked Or mblnRestoringLibrary Then Exit Sub

            ' In this slurry mode the Bayer and solids frames are disabled and no-solids is
            ' forced. The handler is called directly because setting Checked to a value it already
            ' has raises no CheckedChanged event.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)

                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())

            End If

            ' After the frames are enabled, the handler for the solid-source option currently
            ' chosen in FRM_SolidProps is run again so that its dependent controls match that
            ' choice.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                'The Solid FRM must be always be ENABLED in this mode( or the slrry control do not show)
                'This also enables the FRM_SlurryProps too (solid and slurry fields share parents)
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)


                'Enable controls that are needed
                Select Case GetOption(FRM_SolidProps, -1)
                    Case solidsourceEnum.solidsourceNoSolids
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                    Case solidsourceEnum.solidsourceUserDefinedMass
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                    Case solidsourceEnum.solidsourceCalculateMass
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                End Select

            End If

            'If we are switching from user library , need to change to Fluid mode.
            'This is to avoid replacing a slurry fluid with a non-solid fluid.
            If (TVW_ProjectFluids.Nodes.Count() > 1) And Not LoadFlag Then
                Dim msgTxt As String
                Dim Response As DialogResult
                msgTxt = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                ' The No button is the default, so pressing Enter keeps the current library and
                ' its mixture.
                Response = ShowMessage(msgTxt, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, CType(-1, HelpSource.HelpEnum), System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))
                If Response = DialogResult.No Then
                    ' Declining reselects the previous library and leaves before the lists are
                    ' cleared. The mixture and LastDatabaseChoice are kept.
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' Everything from here on runs only after the user accepts the switch, or when there
            ' was no mixture to lose, or during a load.
            LayoutControls(formmodeEnum.formmodeFluid)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False
            TXT_Alias.Text = ""
            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            'The following are needed to make a "consistent" control state.  It does not really matter
            'what values are chosen
            LBL_TempRange.Visible = False
            BTN_Search.Visible = False
            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False
            DisablePropertyDataFields()
            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)

            ' The available list is refilled only after both lists were cleared above, so no
            ' entries from the previous library remain.
            LoadFluidsIntoList(DatabaseEnum.AFTStandard_Database, LVW_AvailableFluids, True)

            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)
            BTN_CreateMixture.Enabled = False
            FRM_ChempakPhase.Visible = False

            ' Preselects "Water (liquid)" and scrolls it into view when the list has it; otherwise
            ' nothing is selected.
            Dim newNode As System.Windows.Forms.ListViewItem = LVW_AvailableFluids.FindItemWithText("Water (liquid)")
            If Not newNode Is Nothing Then
                newNode.Selected = True
                newNode.EnsureVisible()
            End If

            ' The value 1 is the one RestoreLastDatabaseOption maps back to this option.
            LastDatabaseChoice = 1

        Catch ex As Exception
            ' Any exception in the switch is shown in a message instead of being raised, and
            ' LastDatabaseChoice keeps its earlier value.
            ShowMessage(ex, Me, "")
        End Try

    End Sub

    ''' <summary>
    ''' Switches to the ASME steam library. Unlike the standard library, it loads no list: it puts a
    ''' single water node in the project tree, gives it an alias, and sets up the controls and the
    ''' independent variable for that one fluid. The steps before the prompt match the
    ''' standard-library handler.
    ''' </summary>
    Private Sub OPT_Database_ASMESteam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_ASMESteam.CheckedChanged
        'Sets AFT Fathom ASME Steam Database

        Try

            ' Returns for the button being unchecked and during a restore, as in the other library
            ' handlers.
            If Not OPT_Database_ASMESteam.Checked Or mblnRestoringLibrary Then Exit Sub

            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                'The Solid FRM must be always be ENABLED in this mode( or the slrry control do not show)
                'This also enables the FRM_SlurryProps too (solid and slurry fields share parents)
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)


                'Enable controls that are needed
                Select Case GetOption(FRM_SolidProps, -1)
                    Case solidsourceEnum.solidsourceNoSolids
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                    Case solidsourceEnum.solidsourceUserDefinedMass
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                    Case solidsourceEnum.solidsourceCalculateMass
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                End Select

            End If

            'If we are switching libraries, need to change to Fluid mode.
            'This is to avoid replacing a fluid with a non-solid fluid.
            If (TVW_ProjectFluids.Nodes.Count() > 1) And Not LoadFlag Then
                Dim msgTxt As String
                Dim Response As DialogResult
                msgTxt = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(msgTxt, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, CType(-1, HelpSource.HelpEnum), System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))
                If Response = DialogResult.No Then
                    ' Declining reselects the previous library before anything is cleared,
                    ' keeping the mixture and LastDatabaseChoice.
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' The layout uses the ASME steam mode rather than the plain fluid mode.
            LayoutControls(formmodeEnum.formmodeASMESteam)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False
            TXT_Alias.Text = ""
            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False
            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False
            DisablePropertyDataFields()
            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)

            FRM_ChempakPhase.Visible = False

            Dim newNode As System.Windows.Forms.TreeNode

            TVW_ProjectFluids.Nodes.Clear()
            ' The project tree now holds exactly one node, so a later library switch will not
            ' prompt about losing a mixture.
            newNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "ASME '97 Water", -1, Nothing)
            AddNewAlias(newNode.Text)
            newNode = Nothing

            ' Control states and the independent-variable row are rebuilt after the node exists,
            ' because SetupIndependentType reads CurrentFluidObj and the form's fluid type.
            ArrangeControlStates()
            SetupIndependentType()
            With TXT_Pressure
                If .Visible And .Enabled Then .Focus()
            End With

            ' The value 4 is the one RestoreLastDatabaseOption maps back to this option.
            LastDatabaseChoice = 4
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the Bayer liquor library. Unlike the other two handlers it does no slurry-frame
    ''' handling and loads no fluids; it only lays out the controls, clears the lists and records
    ''' the choice.
    ''' </summary>
    Private Sub OPT_Database_BayerLiquor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_BayerLiquor.CheckedChanged

        Dim strMsg As String
        Dim Response As DialogResult


        Try
            If Not OPT_Database_BayerLiquor.Checked Or mblnRestoringLibrary Then Exit Sub

            'If we are switching libraries, need to change to Fluid mode.
            'This is to avoid replacing a fluid with a non-solid fluid.
            If (TVW_ProjectFluids.Nodes.Count() > 1) And Not LoadFlag Then
                strMsg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(strMsg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, CType(-1, HelpSource.HelpEnum), System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))
                If Response = DialogResult.No Then
                    ' Declining reselects the previous library and leaves the tree and
                    ' LastDatabaseChoice as they were.
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            LayoutControls(formmodeEnum.formmodeBayerLiquor)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False
            TXT_Alias.Text = ""
            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            'The following are needed to make a "consistent" control state.  It does not really matter
            'what values are chosen
            LBL_TempRange.Visible = False
            BTN_Search.Visible = False
            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False
            ' The value 5 is the one RestoreLastDatabaseOption maps back to this option.
            LastDatabaseChoice = 5
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    ' Re-checks the option of the last applied library without running its handler.
    Private Sub RestoreLastDatabaseOption()
        ' The flag makes the CheckedChanged handler that fires when the option is re-checked below
        ' exit at its guard, so the lists and LastDatabaseChoice are left untouched. For example,
        ' a user on ASME steam (4) who declines a switch gets ASME re-checked without its tree
        ' being rebuilt.
        mblnRestoringLibrary = True
        Try
            ' Values 0, 1, 2, 4, 5 and 6 each re-check one option; any other value, such as 3,
            ' matches no Case and re-checks nothing.
            Select Case LastDatabaseChoice
                Case 0 : OPT_Database_Unspecified.Checked = True
                Case 1 : OPT_Database_AFTStandard.Checked = True
                Case 2 : OPT_Database_Chempak.Checked = True
                Case 4 : OPT_Database_ASMESteam.Checked = True
                Case 5 : OPT_Database_BayerLiquor.Checked = True
                Case 6 : OPT_Database_RefProp.Checked = True
            End Select
        Finally
            ' The Finally block clears the flag even if setting Checked raises, so later library
            ' switches are not silently ignored.
            mblnRestoringLibrary = False
        End Try
    End Sub
End Class
