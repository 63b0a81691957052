' Drives the fluid-selection part of the slurry definition control and copies fluid and slurry
' properties into its text boxes. Clicks, double clicks and mouse-downs on the fluid list and tree
' are routed into shared handlers. Those handlers set the Remove, Edit Mixture, Alias and Add To
' Database controls from the selected node and from GetFluidTypeFromForm. The create and edit
' mixture dialogs are modal; afterwards the first tree node is reselected through
' TVW_ProjectFluids_NodeClick so the buttons refresh. The transfer routines load CurrentFluidObj,
' evaluate its properties at the entered temperature, convert them to the units chosen in the
' combos and format them, holding ChangingProperties True while they write. Option Compare Text
' makes every string comparison here case-insensitive, including the "(mixture)" search, the "n0"
' tag test and the demo fluid names.
Option Compare Text
#Region "Imports"
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Math
Imports ImpComponents_NET
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Conversion
#End Region

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl
#Region " MixedFluids Handling Functions"
#Region "Handles Functions"

    ''' <summary>
    ''' Column clicks are handled but nothing is done, so the list keeps its current order.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ColumnClick(sender As System.Object, e As System.EventArgs) Handles LVW_AvailableFluids.ColumnClick
    End Sub

    Private Sub LVW_AvailableFluids_DblClick(sender As System.Object, e As System.EventArgs) Handles LVW_AvailableFluids.DoubleClick
        ' A double click only goes through the Add button's click logic while that button is
        ' enabled, so it can never add a fluid the current button state forbids.
        If BTN_Add.Enabled = True Then
            BTN_Add_Click(BTN_Add, EventArgs.Empty)
        End If
    End Sub

    Private Sub LVW_AvailableFluids_MouseDownEvent(sender As Object, e As MouseEventArgs) Handles LVW_AvailableFluids.MouseDown
        ' Every mouse press on the list is forwarded to the list's click handler, with the list as
        ' sender and empty event args.
        LVW_AvailableFluids_ClickEvent(LVW_AvailableFluids, New System.EventArgs())
    End Sub

    Private Sub SSTab_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles SSTab.SelectedPageChanged
        ' Each page change passes the whole tab control to DisableTabs.
        DisableTabs(SSTab)
    End Sub
    Private Sub TVW_ProjectFluids_MouseDownEvent(sender As Object, e As MouseEventArgs) Handles TVW_ProjectFluids.MouseDown
        With TVW_ProjectFluids

            ' The node-click handler reads e.Node, so nothing is forwarded when no node is
            ' selected.
            If .SelectedNode Is Nothing Then Exit Sub

            ' Replays node-click handling for whatever node is selected when the press arrives,
            ' using a synthetic single left click at (0,0).
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(.SelectedNode, MouseButtons.Left, 1, 0, 0))

        End With
    End Sub
    ''' <summary>
    ''' Sets the enabled state of the Remove, Edit Mixture, Alias and Add To Database controls from
    ''' the clicked node. It is also called directly after the mixture dialogs close, with the first
    ''' node. Under EXE_Mode, a failing statement is skipped and the next one runs.
    ''' </summary>
    Friend Sub TVW_ProjectFluids_NodeClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TVW_ProjectFluids.NodeMouseClick
        ' ********************************************************************************
        '   TVW_ProjectFluids_NodeClick()
        ' . Select / Deselect mixed fluids. Condition control.
        '
        '   Called by:  (Event)
        ' ********************************************************************************

        ' The new node is now selected.

        If EXE_Mode Then On Error Resume Next
        ' For an ideal gas mix, Remove stays disabled whatever node is clicked.
        If GetFluidTypeFromForm = FluidType_IdealGasMix Then
            '    'The only time to allow a selection of a btn_Remove is typically when a child is selected and a parent exists.
            '    ' If the selected fluid type is the mixed fluid, we should never be removing a fluid.

            BTN_Remove.Enabled = False

        Else
            '    'Only the child can be removed.
            '    'A top level fluid in the mixed solids property does not have a parent
            '    'and is a single fluid and can be removed
            If (e.Node.Parent Is Nothing) And (GetOption(_FRM_TabFolder_0, 3)) Then 'parent node is null means mixed solids properties data is defined
                ' Remove is enabled only for a top-level node while option 3 of _FRM_TabFolder_0
                ' is set. And does not short-circuit, so GetOption is evaluated even when the node
                ' has a parent.
                BTN_Remove.Enabled = True
            Else
                BTN_Remove.Enabled = False
            End If
        End If
        '**********************************************
        '    'Control the edit button
        '    'If user has highlighted a single fluid, the ability to edit mixture should be turned off
        If SysPropFluidType(CStr(e.Node.Tag)) = FluidType.Mixture Then
            ' The node's Tag, as a string, is the key for SysPropFluidType; only a Mixture result
            ' enables editing.
            BTN_EditMixture.Enabled = True
        Else
            BTN_EditMixture.Enabled = False
        End If

        ' Make sure it has no parent fluid.
        If InStr(e.Node.Text, "(mixture)") = 0 Then
            ' Node text containing "(mixture)" in any letter case takes the Else branch; every
            ' other node gets an editable alias.
            TXT_Alias.Enabled = True
            LBL_Alias.Enabled = True
            BTN_ResetAlias.Enabled = True
            ' The Tag must be set before the Text, because setting Text raises
            ' TXT_Alias_TextChanged, which saves the alias under the key held in Tag. In the other
            ' order, the new fluid's alias would be written under the previous fluid's key.
            TXT_Alias.Tag = CStr(RemoveEndParentheticalString(e.Node.Text))
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))
        Else
            TXT_Alias.Enabled = False
            LBL_Alias.Enabled = False
            BTN_ResetAlias.Enabled = False
            ' The Tag is cleared before the Text for the same reason: the TextChanged write must
            ' not land on the previously shown fluid.
            TXT_Alias.Tag = ""
            TXT_Alias.Text = ""
        End If

        ' Database fluids can always be added to the database; custom mixed fluids only from the
        ' node tagged "n0"; every other type never.
        Select Case GetFluidTypeFromForm()
            Case FluidType_Database
                BTN_AddToDatabase.Enabled = True
            Case FluidType_CustomMixedFluid
                ' Tag is an Object, so this is a late-bound string comparison.
                If e.Node.Tag = "n0" Then
                    BTN_AddToDatabase.Enabled = True
                Else
                    BTN_AddToDatabase.Enabled = False
                End If
            Case Else
                BTN_AddToDatabase.Enabled = False
        End Select

    End Sub

    Private Sub BTN_CreateMixture_Click(sender As Object, e As EventArgs) Handles BTN_CreateMixture.Click

        ' The wait cursor covers SetupMixtureForm and is reset before the modal dialog, so the
        ' user sees a normal cursor inside it.
        Cursor.Current = Cursors.WaitCursor

        Dim CreateFrm As CreateMixture_Form
        CreateFrm = New CreateMixture_Form
        SetupMixtureForm(CreateFrm)
        Cursor.Current = Cursors.Default
        CreateFrm.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so it is disposed here explicitly.
        CreateFrm.Dispose()

        ' When the tree has fluids, the first node is selected and its click replayed so the
        ' button states match it. Pressure gets focus only if it can take it, and Calculate and
        ' the other control states are refreshed. With an empty tree, only Create Mixture is
        ' re-enabled.
        If Not TVW_ProjectFluids.Nodes.Count = 0 Then
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes.Item(0)
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TVW_ProjectFluids.Nodes.Item(0), MouseButtons.Left, 1, 0, 0))
            With TXT_Pressure
                If .Enabled And .Visible Then .Focus()
            End With

            BTN_Calculate.Enabled = True
            ArrangeControlStates()
        Else
            BTN_CreateMixture.Enabled = True
        End If
        ' Cleared whether or not a mixture now exists.
        ChempakInitializedFlag = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Expects a selected node, whose text (through RemoveEndParentheticalString) seeds the mixture
    ''' name in the dialog.
    ''' </summary>
    Private Sub BTN_EditMixture_Click(sender As Object, e As EventArgs) Handles BTN_EditMixture.Click

        Cursor.Current = Cursors.WaitCursor

        Dim EditMixtureFrm As CreateMixture_Form
        EditMixtureFrm = New CreateMixture_Form
        EditMixtureFrm.Text = "Edit Mixture"
        SetupMixtureForm(EditMixtureFrm)
        With EditMixtureFrm
            ' EditMode and the name are set after SetupMixtureForm and before SetupEditMixtures is
            ' called.
            .EditMode = True
            .TXT_NewMixtureName.Text = RemoveEndParentheticalString(TVW_ProjectFluids.SelectedNode.Text)
            .SetupEditMixtures()
        End With


        Cursor.Current = Cursors.Default

        EditMixtureFrm.ShowDialog()
        EditMixtureFrm.Dispose()
        EditMixtureFrm = Nothing

        ' Reset change of properties flag
        ChempakInitializedFlag = False

        ' Like the create path, the first node is reselected and its click replayed. This path
        ' then runs the pressure Leave handler directly, so pressure is checked and temperature
        ' limits are recomputed without the user leaving the box.
        If TVW_ProjectFluids.Nodes.Count > 0 Then
            TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes.Item(0)
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(TVW_ProjectFluids.Nodes.Item(0), MouseButtons.Left, 1, 0, 0))
            With TXT_Pressure
                If .Enabled And .Visible Then .Focus()
            End With
            TXT_Pressure_Leave(TXT_Pressure, EventArgs.Empty)
        End If

        Cursor.Current = Cursors.Default
    End Sub
#End Region

#End Region
#Region "Fluid Object Functions"

    ''' <summary>
    ''' Classifies the entered temperature as TempBelowMinimum, TempAboveMaximum or TempWithinRange.
    ''' Both bounds are inclusive: with limits 32..212, an input of 212 is not greater than 212 and
    ''' returns TempWithinRange. Database fluids are checked against CurrentFluidObj's
    ''' MinTemp/MaxTemp in the fluid's own units; the other types use
    ''' TempMinTemperature/TempMaxTemperature in the preferred temperature unit. When no branch
    ''' assigns a result (an LDB fluid, or a type not listed), the function returns 0, the Integer
    ''' default.
    ''' </summary>
    Private Function OutOfTemperatureRange() As Integer
        '********************************************************************************
        'Description:  Return integer to indicate one of three possibilites:
        '              1. The temperature is below the minimum
        '              2. The temperature is within the range
        '              3. The temperature is above the maximum
        '
        'Parameters: none
        '
        'Returns:    0 - within range
        '            1 - below min
        '            2 - above max
        '
        '********************************************************************************

        Dim TempInDegR As Single
        Dim MinInDegR As Single
        Dim MaxInDegR As Single

        Dim Response As String
        Dim CurrentSlot As Integer

        ' CSng raises an error on non-numeric text. With EXE_Mode on, that assignment is skipped
        ' and TempInDegR keeps its value, 0 at first.
        If EXE_Mode Then On Error Resume Next

        Select Case GetFluidTypeFromForm()
            Case FluidType_Database
                With CurrentFluidObj
                    Response = TVW_ProjectFluids.Nodes(0).Text
                    ' Reloads CurrentFluidObj from the first tree node's text before its limits
                    ' and units are read.
                    SetUpCustomFluidData(Response, CurrentFluidObj, 0, CurrentSlot)

                    ' Only alltypes fluids get a unit conversion; for defaultTP and PT the typed
                    ' number is compared as entered.
                    Select Case .IndependentVariableType
                        Case ImpComponents_NET.IndepVariableTypeEnum.alltypes
                            TempInDegR = ConvertTemperature(CSng(TXT_Temperature.Text), CMB_TemperatureUnits.Text, .TemperatureUnits)
                        Case ImpComponents_NET.IndepVariableTypeEnum.defaultTP
                            TempInDegR = CSng(TXT_Temperature.Text)
                        Case ImpComponents_NET.IndepVariableTypeEnum.PT
                            TempInDegR = CSng(TXT_Temperature.Text)
                    End Select

                    If TempInDegR < .MinTemp Then
                        OutOfTemperatureRange = TempBelowMinimum
                    ElseIf TempInDegR > .MaxTemp Then
                        OutOfTemperatureRange = TempAboveMaximum
                    Else
                        OutOfTemperatureRange = TempWithinRange
                    End If
                End With
            Case FluidType_ChempakMixedFluid, FluidType_ChempakFluid
                TempInDegR = ConvertTemperature(CSng(TXT_Temperature.Text), CMB_TemperatureUnits.Text, ParameterData.PreferredUnits(ParamIndex_Temperature))
                ' LDB fluids leave before any comparison, so they get the default 0.
                If IsLDBFluid() Then
                    Exit Function
                End If
                If TempInDegR < TempMinTemperature Then
                    OutOfTemperatureRange = TempBelowMinimum
                ElseIf TempInDegR > TempMaxTemperature Then
                    OutOfTemperatureRange = TempAboveMaximum
                Else
                    OutOfTemperatureRange = TempWithinRange
                End If
            ' All three types use the global limits; only AFTFluid first reloads CurrentFluidObj.
            Case FluidType_IdealGasMix, FluidType_Steam, FluidType_AFTFluid
                Select Case GetFluidTypeFromForm()
                    Case FluidType_AFTFluid
                        Response = TVW_ProjectFluids.Nodes(0).Text

                        SetUpCustomFluidData(Response, CurrentFluidObj, 0, CurrentSlot)
                        ' The global limits are copied into CurrentFluidObj, so later users of the
                        ' object see the same range this check applies.
                        CurrentFluidObj.MinTemp = TempMinTemperature
                        CurrentFluidObj.MaxTemp = TempMaxTemperature
                End Select

                TempInDegR = ConvertTemperature(CSng(TXT_Temperature.Text), CMB_TemperatureUnits.Text, ParameterData.PreferredUnits(ParamIndex_Temperature))
                If TempInDegR < TempMinTemperature Then
                    OutOfTemperatureRange = TempBelowMinimum
                ElseIf TempInDegR > TempMaxTemperature Then
                    OutOfTemperatureRange = TempAboveMaximum
                Else
                    OutOfTemperatureRange = TempWithinRange
                End If
            Case FluidType_RefPropFluid, FluidType_RefPropMixture, FluidType_OLI_Mixture
                TempInDegR = ConvertTemperature(CSng(TXT_Temperature.Text), CMB_TemperatureUnits.Text, ParameterData.PreferredUnits(ParamIndex_Temperature))
                If TempInDegR < TempMinTemperature Then
                    OutOfTemperatureRange = TempBelowMinimum
                ElseIf TempInDegR > TempMaxTemperature Then
                    OutOfTemperatureRange = TempAboveMaximum
                Else
                    OutOfTemperatureRange = TempWithinRange
                End If


        End Select
    End Function

#End Region
#Region "BayerDef Variables & Constants"
#End Region
#Region "Transfer Functions"
    ''' <summary>
    ''' Shows the custom fluid's density, viscosity, bulk modulus and vapor pressure at the entered
    ''' temperature, then, for Bingham fluids, the viscosity model values. In advanced slurry mode
    ''' it also refreshes the slurry boxes, and for some fluid types it sets heat-transfer
    ''' availability. CloseFormFlag is not assigned in this routine.
    ''' </summary>
    Private Sub TransferCustomPropertyData(ByRef CloseFormFlag As Boolean)
        ' ********************************************************************************
        '   TransferCustomPropertyData()
        ' . Custom bulk modulus & density to form
        ' ********************************************************************************

        If EXE_Mode Then On Error Resume Next
        ChangingProperties = True
        Dim Temperature As Single
        Dim Density As Single = 0.0
        Dim Viscosity As Single = 0.0
        Dim BulkModulus As Single
        Dim VaporPressure As Single = 0.0
        Dim UnitsText As String
        Dim criteria As Boolean
        Dim k, n As Single
        Dim CurrentSlot As Integer
        Dim FluidNameAlias As String

        With CurrentFluidObj
            ' The reload replaces CurrentFluidObj's data, so the alias is saved first and restored
            ' after.
            FluidNameAlias = .FluidNameAlias
            SetUpCustomFluidData(TVW_ProjectFluids.Nodes(0).Text, CurrentFluidObj, 0, CurrentSlot)
            .FluidNameAlias = FluidNameAlias


            ' Temperature is only set inside this block; when any of the three units is missing,
            ' the later lookups use its default of 0.
            If UnitsExist(.TemperatureUnits) And UnitsExist(.DensityUnits) And UnitsExist(.ViscosityUnits) Then

                Select Case .IndependentVariableType
                    Case ImpComponents_NET.IndepVariableTypeEnum.alltypes
                        Temperature = ConvertTemperature(CSng(TXT_Temperature.Text), CMB_TemperatureUnits.Text, .TemperatureUnits) 'with specific units
                    Case ImpComponents_NET.IndepVariableTypeEnum.defaultTP
                        Temperature = CSng(TXT_Temperature.Text)  '                  degrees F
                    Case ImpComponents_NET.IndepVariableTypeEnum.PT
                        Temperature = CSng(TXT_Temperature.Text)  '                  degrees F
                End Select
                Density = .GetDensityValue(Temperature)

                UnitsText = CMB_DensityUnits.Text
                If Not String.IsNullOrEmpty(UnitsText) Then
                    ' Conversion pivots through lbm/ft3: fluid units to lbm/ft3, then lbm/ft3 to
                    ' the display unit. With an empty combo, the value stays in the fluid's own
                    ' units.
                    Density = Density * Convert_To_lbm_ft3(.DensityUnits) * Convert_From_lbm_ft3(UnitsText)
                End If
                ' Values below 1e-3 or from 1e4 up use scientific format: 12345 gives "1.2345e+04"
                ' and 0.0005 gives "5.0000e-04", while 998.2 stays "998.2". A negative value is
                ' also below 1e-3, so it prints in scientific form.
                If Density < 1.0E-03 Or Density >= 10000.0# Then
                    TXT_Density.Text = Format(Density, "0.0000e+00")
                Else
                    TXT_Density.Text = Format(Density, "###0.0####")
                End If

                Viscosity = .GetViscosityValue(Temperature)
                UnitsText = CMB_ViscosityUnits.Text
                ' Same lbm/ft3-style pivot, through lbm/(s·ft). Unlike density, there is no
                ' empty-units guard here.
                Viscosity = Viscosity * Convert_To_lbm_p_sec_ft(.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsText)
                ' Viscosity is tested by magnitude, so a negative value in range prints in fixed
                ' format.
                If Math.Abs(Viscosity) < 1.0E-03 Or Abs(Viscosity) >= 10000.0# Then
                    TXT_Viscosity.Text = Format(Viscosity, "0.0000e+00")
                Else
                    TXT_Viscosity.Text = Format(Viscosity, "###0.0####")
                End If
            End If

            If UnitsExist(.BulkModulusUnits) Then

                BulkModulus = .GetBulkModulusValue(Temperature)
                UnitsText = CMB_BulkModulusUnits.Text
                ' Bulk modulus is a pressure, so ConvertPressure maps it from the fluid's units to
                ' the combo's units.
                BulkModulus = ConvertPressure(BulkModulus, .BulkModulusUnits, UnitsText)
                If BulkModulus < 1.0E-03 Or BulkModulus >= 10000.0# Then
                    TXT_BulkModulus.Text = Format(BulkModulus, "0.0000e+00")
                Else
                    TXT_BulkModulus.Text = Format(BulkModulus, "###0.0####")
                End If
            End If

            ' Vapor pressure is shown only when the temperature combo's Tag, as an integer, equals
            ' DisplayParamsTable.
            If UnitsExist(.VaporPressureUnits) And CInt(CMB_TemperatureUnits.Tag) = DisplayParamsTable Then

                VaporPressure = .GetVaporPressureValue(Temperature)
                UnitsText = CMB_VaporPressureUnits.Text
                VaporPressure = ConvertPressure(VaporPressure, .VaporPressureUnits, UnitsText)
                If VaporPressure < 1.0E-03 Or VaporPressure >= 10000.0# Then
                    TXT_VaporPressure.Text = Format(VaporPressure, "0.0000e+00")
                Else
                    TXT_VaporPressure.Text = Format(VaporPressure, "###0.0####")
                End If
            End If
        End With
        ' For Bingham fluids, the model list is rebuilt with only the entry for code 10, so index
        ' 0 selects it.
        If FluidIsBingham() = True Then
            With CMB_ViscModel
                .BindStart()
                .AFTListAdd(SystemData.ViscosityData.GetViscText(10), 10)
                .BindEnd()
                .SelectedIndex = 0 'selects the only choice (index always zero)
            End With
            'set viscosity model (K)
            If UnitsExist(CurrentFluidObj.RigidityCoefUnits) Then

                ' K comes from the rigidity coefficient and is converted with the viscosity-model
                ' conversion factor.
                k = CurrentFluidObj.GetRigidityCoefValue(Temperature)    'Get current value of rigidity coef.
                UnitsText = CMB_ViscModelUnits_K.Text
                If UnitsExist(UnitsText) Then
                    k = k * GetConversionFactor(ModelOptionType.ViscModelOption, CurrentFluidObj.RigidityCoefUnits, UnitsText)
                Else
                    ' When the display combo holds no known unit, the box is cleared and the combo
                    ' is pointed at the fluid's own unit. The unit is added to the items first if
                    ' Change_ComboBox_ListIndex reports it missing. K is then shown unconverted in
                    ' that unit.
                    TXT_ViscModelValue_K.Text = ""

                    criteria = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, CurrentFluidObj.RigidityCoefUnits)
                    If Not criteria Then
                        CMB_ViscModelUnits_K.Items.Add(CurrentFluidObj.RigidityCoefUnits)
                        criteria = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, CurrentFluidObj.RigidityCoefUnits)
                    End If
                End If
                If k < 0.001 Or k >= 10000.0# Then
                    TXT_ViscModelValue_K.Text = Format(k, "0.0000e+00")
                Else
                    TXT_ViscModelValue_K.Text = Format(k, "###0.0####")
                End If
            End If
            'set viscosity model (n)
            If UnitsExist(CurrentFluidObj.YieldStressUnits) Then

                ' n is the yield stress, treated as a pressure for conversion. The same fallback
                ' to the fluid's unit applies when the combo is empty.
                n = CurrentFluidObj.GetYieldStressValue(Temperature)    'Get current value of yield stress
                UnitsText = CMB_ViscModelUnits_n.Text
                If UnitsExist(UnitsText) Then
                    n = ConvertPressure(n, CurrentFluidObj.YieldStressUnits, UnitsText)
                Else
                    TXT_ViscModelValue_n.Text = ""

                    criteria = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, CurrentFluidObj.YieldStressUnits)
                    If Not criteria Then
                        CMB_ViscModelUnits_n.Items.Add(CurrentFluidObj.YieldStressUnits)
                        criteria = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, CurrentFluidObj.YieldStressUnits)
                    End If
                End If
                If n < 0.001 Or n >= 10000.0# Then
                    TXT_ViscModelValue_n.Text = Format(n, "0.0000e+00")
                Else
                    TXT_ViscModelValue_n.Text = Format(n, "###0.0####")
                End If
            End If
            ' Both model values are display-only for Bingham fluids.
            EnableTextBox(TXT_ViscModelValue_K, False)
            EnableTextBox(TXT_ViscModelValue_n, False)
        End If
        ' Cleared before TransferSolidsInfo runs; the advanced branch sets it again only around
        ' its own text writes.
        ChangingProperties = False

        ' Normal mode resets the solids data. Advanced slurry mode copies the solids info at
        ' ambient pressure and this temperature, then re-reads the fluid properties into the
        ' slurry boxes.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            TransferSolidsInfo(SystemData.PAmbientPSIA, Temperature)
            With CurrentFluidObj
                If UnitsExist(CurrentFluidObj.TemperatureUnits) And UnitsExist(CurrentFluidObj.DensityUnits) And UnitsExist(CurrentFluidObj.ViscosityUnits) Then

                    Density = .GetDensityValue(Temperature)

                    UnitsText = CMB_DensityUnits.Text
                    If Not String.IsNullOrEmpty(UnitsText) Then
                        Density = Density * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsText)
                    End If
                    ChangingProperties = True 'stops TXT_Density_Change event
                    If Density < 0.001 Or Density >= 10000.0# Then
                        TXT_SlurryDensityAdv.Text = Format(Density, "0.0000e+00")
                    Else
                        TXT_SlurryDensityAdv.Text = Format(Density, "###0.0####")
                    End If


                    Viscosity = CurrentFluidObj.GetViscosityValue(Temperature, True)

                    UnitsText = CMB_ViscosityUnits.Text
                    Viscosity = Viscosity * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsText)

                    If Viscosity < 0.001 Or Viscosity >= 10000.0# Then
                        TXT_SlurryViscosityAdv.Text = [Format](Viscosity, "0.0000e+00")
                    Else
                        TXT_SlurryViscosityAdv.Text = [Format](Viscosity, "###0.0####")
                    End If

                    ' Unlike the block above, the advanced vapor pressure depends on the
                    ' independent variable type being alltypes, not on the temperature combo's
                    ' Tag.
                    If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CurrentFluidObj.IndependentVariableType = ImpComponents_NET.IndepVariableTypeEnum.alltypes Then

                        VaporPressure = .GetVaporPressureValue(Temperature)
                        UnitsText = CMB_VaporPressureUnits.Text
                        VaporPressure = ConvertPressure(VaporPressure, .VaporPressureUnits, UnitsText)
                        If VaporPressure < 0.001 Or VaporPressure >= 10000.0# Then
                            TXT_SlurryVaporPressureAdv.Text = [Format](VaporPressure, "0.0000e+00")
                        Else
                            TXT_SlurryVaporPressureAdv.Text = [Format](VaporPressure, "###0.0####")
                        End If
                    End If

                End If

                If UnitsExist(CurrentFluidObj.BulkModulusUnits) Then

                    BulkModulus = .GetBulkModulusValue(Temperature)

                    UnitsText = CMB_BulkModulusUnits.Text
                    If Not String.IsNullOrEmpty(UnitsText) Then
                        BulkModulus = ConvertPressure(BulkModulus, CurrentFluidObj.BulkModulusUnits, UnitsText)
                    End If
                    If BulkModulus < 0.001 Or BulkModulus >= 10000.0# Then
                        TXT_SlurryBulkModulusAdv.Text = [Format](BulkModulus, "0.0000e+00")
                    Else
                        TXT_SlurryBulkModulusAdv.Text = [Format](BulkModulus, "###0.0####")
                    End If

                End If

            End With
            ChangingProperties = False
        End If

        ' **********************************************************
        'Now the different properties that are associated with the fluid properties MUST match the fluid type with the SystemData flags
        'to properly use these as args to functions exectued in its derived class or return these flags to the calling routine
        Select Case GetFluidTypeFromForm
            ' For these four types, HeatXferAvailable ends as HTModel's result for
            ' CurrentFluidObj; for every other type it is left unchanged.
            Case FluidType_AFTFluid, FluidType_RefPropMixture, FluidType_RefPropFluid, Is = FluidType_CustomFluid
                SystemData.HeatXferAvailable = HeatXferDisabled 'Heat XFER disabled
                'Load component array with property values
                SystemData.HeatXferAvailable = HTModel(CurrentFluidObj)

        End Select

    End Sub
    ''' <summary>
    ''' Simple slurry always uses "Water (liquid)" as the carrier. It shows the water's own
    ''' properties in the pure-fluid boxes, then, after TransferSolidsInfo, the slurry properties in
    ''' the slurry boxes. It finishes by copying the environmental data onto the form.
    ''' </summary>
    Private Sub TransferSimpleSlurryPropertyData()
        '********************************************************************************
        'Description:
        'Display property data for current fluid in frmCreatePureFluid form
        '
        'Parameters: none
        '
        'Called By:  DisplayFluidData
        '
        'Calls: ConvertTemperature
        '       GetDensity
        '       GetViscosity
        '       GetBulkModulus
        '       GetVaporPressure
        '
        '********************************************************************************
        Dim Temperature As Single
        Dim Density As Single = 0.0
        Dim Viscosity As Single = 0.0
        Dim VaporPressure As Single = 0.0
        Dim BulkModulus As Single = 0.0
        Dim UnitsText As String

        If EXE_Mode Then On Error Resume Next
        ChangingProperties = True

        ' CloseFormFlag is shared state here, not a parameter. It starts True and is cleared when
        ' the temperature falls outside the inclusive range [MinTemp, MaxTemp]: with 32..212, an
        ' input of 220 clears it.
        CloseFormFlag = True

        Dim CurrentSlot As Integer

        SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, DatabaseMode, CurrentSlot)

        ' The alias typed for the slurry replaces whatever alias the database load gave the
        ' object.
        CurrentFluidObj.FluidNameAlias = TXT_SlurryAlias.Text

        'get temperature from slurry interface
        Select Case CurrentFluidObj.IndependentVariableType
            Case ImpComponents_NET.IndepVariableTypeEnum.alltypes
                ' Only alltypes reads the simple-slurry temperature box and its units; defaultTP
                ' and PT read the main temperature box unconverted.
                Temperature = ConvertTemperature(CSng(TXT_SimpleTemperature.Text), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
            Case ImpComponents_NET.IndepVariableTypeEnum.defaultTP
                Temperature = CSng(TXT_Temperature.Text)  '                  degrees F
            Case ImpComponents_NET.IndepVariableTypeEnum.PT
                Temperature = CSng(TXT_Temperature.Text)  '                  degrees F
        End Select
        'check temperature
        If Temperature < CurrentFluidObj.MinTemp Then
            CloseFormFlag = False
        ElseIf Temperature > CurrentFluidObj.MaxTemp Then
            CloseFormFlag = False
        End If

        With CurrentFluidObj
            ' First pass: the carrier's own properties, read without the slurry argument.
            Density = .GetDensityValue(Temperature)


            UnitsText = CMB_SlurryDensityUnits.Text
            If Not String.IsNullOrEmpty(UnitsText) Then
                Density = Density * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsText)
            End If
            If Density < 0.001 Or Density >= 10000.0# Then
                TXT_PureFluidDensity.Text = Format(Density, "0.0000e+00")
            Else
                TXT_PureFluidDensity.Text = Format(Density, "###0.0####")
            End If

            Viscosity = .GetViscosityValue(Temperature)

            UnitsText = CMB_SlurryViscosityUnits.Text
            Viscosity = Viscosity * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsText)
            If Viscosity < 0.001 Or Viscosity >= 10000.0# Then
                TXT_PureFluidViscosity.Text = Format(Viscosity, "0.0000e+00")
            Else
                TXT_PureFluidViscosity.Text = Format(Viscosity, "###0.0####")
            End If

            If UnitsExist(.VaporPressureUnits) And .IndependentVariableType = ImpComponents_NET.IndepVariableTypeEnum.alltypes Then

                VaporPressure = .GetVaporPressureValue(Temperature)
                UnitsText = CMB_SlurryVPUnits.Text
                VaporPressure = ConvertPressure(VaporPressure, CurrentFluidObj.VaporPressureUnits, UnitsText)
                If VaporPressure < 0.001 Or VaporPressure >= 10000.0# Then
                    TXT_PureFluidVP.Text = Format(VaporPressure, "0.0000e+00")
                Else
                    TXT_PureFluidVP.Text = Format(VaporPressure, "###0.0####")
                End If
            End If


            BulkModulus = .GetBulkModulusValue(Temperature)
            UnitsText = CMB_SlurryBulkModulusUnits.Text

            BulkModulus = ConvertPressure(BulkModulus, CurrentFluidObj.BulkModulusUnits, UnitsText)

            If BulkModulus < 0.001 Or BulkModulus >= 10000.0# Then
                TXT_PureFluidBulkModulus.Text = Format(BulkModulus, "0.0000e+00")
            Else
                TXT_PureFluidBulkModulus.Text = Format(BulkModulus, "###0.0####")
            End If
        End With

        'copy solids info from SystemData.SolidsInfo to CurrentFluidObj.ProductsData.SolidsInfo
        TransferSolidsInfo(SystemData.PAmbientPSIA, Temperature)

        With CurrentFluidObj

            ' Second pass: slurry values, read with the extra True argument.
            Density = .GetDensityValue(Temperature, True)

            UnitsText = CMB_SlurryDensityUnits.Text
            If Not String.IsNullOrEmpty(UnitsText) Then
                Density = Density * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(UnitsText)
            End If
            If Density < 0.001 Or Density >= 10000.0# Then
                TXT_SlurryDensity.Text = Format(Density, "0.0000e+00")
            Else
                TXT_SlurryDensity.Text = Format(Density, "###0.0####")
            End If

            Viscosity = .GetViscosityValue(Temperature, True)
            ' For the model at list code 9, the correction is applied in the fluid's own units,
            ' before any unit conversion.
            If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then ' 4CM Model Correlation
                'Extra Correction for 4CM to match legacy
                Viscosity = Get4CMFinesViscosityEffect(Viscosity)
            End If
            UnitsText = CMB_SlurryViscosityUnits.Text
            If Not String.IsNullOrEmpty(UnitsText) Then
                Viscosity = Viscosity * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * Convert_From_lbm_p_sec_ft(UnitsText)
            End If
            If Viscosity < 0.001 Or Viscosity >= 10000.0# Then
                TXT_SlurryViscosity.Text = [Format](Viscosity, "0.0000e+00")
            Else
                TXT_SlurryViscosity.Text = [Format](Viscosity, "###0.0####")
            End If


            ' Vapor pressure is shown only for alltypes fluids with vapor pressure units;
            ' otherwise the box keeps its previous text.
            If UnitsExist(.VaporPressureUnits) And .IndependentVariableType = ImpComponents_NET.IndepVariableTypeEnum.alltypes Then
                VaporPressure = .GetVaporPressureValue(Temperature)
                UnitsText = CMB_SlurryVPUnits.Text
                VaporPressure = ConvertPressure(VaporPressure, CurrentFluidObj.VaporPressureUnits, UnitsText)
                If VaporPressure < 0.001 Or VaporPressure >= 10000.0# Then
                    TXT_SlurryVP.Text = Format(VaporPressure, "0.0000e+00")
                Else
                    TXT_SlurryVP.Text = Format(VaporPressure, "###0.0####")
                End If
            End If

            BulkModulus = .GetBulkModulusValue(Temperature)

            UnitsText = CMB_SlurryBulkModulusUnits.Text

            If Not String.IsNullOrEmpty(UnitsText) Then
                BulkModulus = ConvertPressure(BulkModulus, CurrentFluidObj.BulkModulusUnits, UnitsText)
            End If
            If BulkModulus < 0.001 Or BulkModulus >= 10000.0# Then
                TXT_SlurryBulkModulus.Text = Format(BulkModulus, "0.0000e+00")
            Else
                TXT_SlurryBulkModulus.Text = Format(BulkModulus, "###0.0####")
            End If

        End With

        ChangingProperties = False

        'copy dialog 1 information onto form for user interface
        TransferEnvironmentalData()

    End Sub

    ''' <summary>
    ''' Only clears ChangingProperties; the CloseFormFlag argument is returned as the caller passed
    ''' it.
    ''' </summary>
    Private Sub TransferBayerPropertyData(ByRef CloseFormFlag As Boolean)
        ChangingProperties = False
    End Sub
#End Region
#Region " Miscellaneous Functions"

    ''' <summary>
    ''' Always False unless DemoType is 1 or 3. Then it is True when the trimmed text matches one of
    ''' entries 1..DemoChempakFluid_Count, in any letter case, so " Air " matches "air". Expects
    ''' SetupDemoChempakFluids to have filled the array.
    ''' </summary>
    Friend Function IsChempakDemoFluid(ByRef FluidText As String) As Boolean

        Dim index As Integer

        IsChempakDemoFluid = False

        If DemoType = 1 Or DemoType = 3 Then
            For index = 1 To DemoChempakFluid_Count
                If FluidText.Trim = DemoChempakFluids(index) Then
                    IsChempakDemoFluid = True
                    Exit For
                End If
            Next index
        End If

    End Function
    Private Sub SetupDemoChempakFluids()
        ' ReDim without Preserve discards any earlier contents and sizes the array
        ' 0..DemoChempakFluid_Count. The loops here read only 1 through the count.
        ReDim DemoChempakFluids(DemoChempakFluid_Count)

        DemoChempakFluids(DemoChempakFluid_Air) = "air"
        DemoChempakFluids(DemoChempakFluid_Helium) = "helium"
        DemoChempakFluids(DemoChempakFluid_Hydrogen) = "hydrogen"
        DemoChempakFluids(DemoChempakFluid_Nitrogen) = "nitrogen"
        DemoChempakFluids(DemoChempakFluid_Oxygen) = "oxygen"
        DemoChempakFluids(DemoChempakFluid_Water) = "water"

    End Sub

    ''' <summary>
    ''' Builds one tab-indented, CRLF-ended line per demo name: for the names "air" and "water" the
    ''' result is Tab "air" CRLF Tab "water" CRLF. With a count below 1 it returns an empty string.
    ''' </summary>
    Friend Function DemoChempakFluidList() As String
        Dim index As Integer

        DemoChempakFluidList = ""

        For index = 1 To DemoChempakFluid_Count
            DemoChempakFluidList = DemoChempakFluidList & vbTab & DemoChempakFluids(index) & vbCrLf
        Next
    End Function

    Private Sub TXT_Alias_TextChanged(sender As System.Object, e As System.EventArgs) Handles TXT_Alias.TextChanged
        ' Every text change saves the alias at once under the key held in the box's Tag, which the
        ' node-click handler sets before the text.
        SetAliasName(CStr(TXT_Alias.Tag), CStr(TXT_Alias.Text))
    End Sub

    Private Sub TXT_BulkModulus_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TXT_BulkModulus.MouseUp
        ' When OPT_Database_Unspecified is checked, the selection is left alone; otherwise a click
        ' collapses it, so no text stays highlighted.
        If OPT_Database_Unspecified.Checked = True Then
            Exit Sub
        Else
            TXT_BulkModulus.SelectionLength = 0
        End If

    End Sub

    Private Sub TXT_Density_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TXT_Density.MouseUp
        ' Same rule as for bulk modulus: selection survives only while OPT_Database_Unspecified is
        ' checked.
        If OPT_Database_Unspecified.Checked = True Then
            Exit Sub
        Else
            TXT_Density.SelectionLength = 0
        End If
    End Sub

    Private Sub TXT_Pressure_Leave(sender As Object, e As EventArgs) Handles TXT_Pressure.Leave
        Dim CriteriaFlag As Boolean = False
        ' Temperature limits are recomputed only when CriteriaFlag is still False after
        ' ChkSpecWinPress and the box is not empty.
        ChkSpecWinPress(TXT_Pressure, CMB_PressureUnits, "Pressure", CriteriaFlag, True)
        If CriteriaFlag = False Then
            If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then

                ' Only Chempak, Steam and RefProp types recompute their limits; the others do
                ' nothing here.
                Select Case GetFluidTypeFromForm()
                    Case FluidType_ChempakFluid, FluidType_ChempakMixedFluid
                        CalcChempakTempLimits()

                    Case FluidType_Steam
                        ShowSteamCalcTempLimits()
                    Case FluidType_RefPropFluid, FluidType_RefPropMixture
                        ShowRefPropTempLimits()

                End Select
            End If
        End If
    End Sub


#End Region
End Class
