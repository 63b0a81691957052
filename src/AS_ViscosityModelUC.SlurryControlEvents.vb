' Event handlers and helpers for the slurry section of the viscosity model control. Override
' checkboxes lock or unlock solid-property textboxes, and when an override is cleared the computed
' value is reloaded. Unit combo boxes keep the previously chosen unit in their Tag, so the shown
' values can be converted from the old unit to the new one before Tag is updated. The fluid
' helpers keep a pair of parallel name and alias arrays filled by LoadChempakIntoTree. They also
' check whether a name is already in the project, either in system data or in the project fluids
' tree depending on an option. Option Compare Text makes every string comparison here
' case-insensitive, so fluid names that differ only in case count as equal.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Forms
Imports Northwoods.Go
Imports EGIS.ShapeFileLib
Imports System.Data.OleDb
Imports System.Management
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Net.Mail
Imports Microsoft.Win32
Imports DevExpress.XtraGrid.Columns

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region "Slurry Model Declarations"

#End Region

#Region "Controls"
#End Region

#Region "Slurry Controls"

#Region "Checkbox And Textbox Controls"
    ''' <summary>
    ''' Ignored while LoadFlag is set. It acts only when the solid-properties option reads 2.
    ''' Clearing the override locks the textbox and units combo, then reloads D85 through
    ''' LoadSolidProperties so the user's value is replaced. ToggleHighlightTwice still runs for any
    ''' other option value.
    ''' </summary>
    Private Sub CHK_SolidD85Override_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidD85Override.CheckStateChanged
        If LoadFlag Then Exit Sub
        If GetOption(FRM_SolidProps, -1) = 2 Then
            If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidD85, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidD85)
                CMB_SolidD85Units.Enabled = False
                ' The reload comes after the textbox is locked, so the value it shows cannot be
                ' edited.
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
            Else
                CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
                CommonControls.ChangeTextBoxEditing(True, TXT_SolidD85)
                CMB_SolidD85Units.Enabled = True
            End If
        End If
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Same pattern as the D85 handler, applied to solid density and its units combo.
    ''' </summary>
    Private Sub CHK_SolidDensityOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidDensityOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        If GetOption(FRM_SolidProps, -1) = 2 Then
            If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
                CMB_SolidDensityUnits.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
            Else
                CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
                CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
                CMB_SolidDensityUnits.Enabled = True
            End If
        End If
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Clearing the M override disables both calculation-method options and the calculate button,
    ''' then reloads M. Setting the override picks the method from the slurry calculation mode.
    ''' </summary>
    Private Sub CHK_SolidMOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidMOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        If GetOption(FRM_SolidProps, -1) = 2 Then
            If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidM, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidM)
                ' Both options are unchecked before they are disabled, so neither stays selected
                ' while locked.
                OPT_SolidMCalc_User.Checked = False
                OPT_SolidMCalc_User.Enabled = False
                OPT_SolidMCalc_Calculated.Checked = False
                OPT_SolidMCalc_Calculated.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)
                BTN_SlurryCalcM.Enabled = False
            Else
                ' In simplified mode only the user-entered method is allowed. Otherwise both are
                ' enabled and Calculated is chosen.
                If OPT_SlurryCalcMethod_Simplified.Checked Then
                    OPT_SolidMCalc_User.Checked = False
                    OPT_SolidMCalc_User.Enabled = True
                    OPT_SolidMCalc_Calculated.Checked = False
                    OPT_SolidMCalc_Calculated.Enabled = False
                    ' Each option is set False and then True, so its Checked value always changes
                    ' to True. This raises CheckedChanged even if it was already selected.
                    OPT_SolidMCalc_User.Checked = True
                Else
                    OPT_SolidMCalc_User.Checked = False
                    OPT_SolidMCalc_User.Enabled = True
                    OPT_SolidMCalc_Calculated.Checked = False
                    OPT_SolidMCalc_Calculated.Enabled = True
                    OPT_SolidMCalc_Calculated.Checked = True
                End If
            End If
        End If
        ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' Clearing the terminal-velocity override unchecks and disables the K and Xi options and
    ''' reloads the parameter. Setting it enables both options but selects neither.
    ''' </summary>
    Private Sub CHK_SolidTermVelParamOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidTermVelParamOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        If GetOption(FRM_SolidProps, -1) = 2 Then
            If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidTermVelParam)
                OPT_TermVelParam_K.Checked = False
                OPT_TermVelParam_K.Enabled = False
                OPT_TermVelParam_Xi.Checked = False
                OPT_TermVelParam_Xi.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)
            Else
                OPT_TermVelParam_K.Enabled = True
                OPT_TermVelParam_Xi.Enabled = True
                CommonControls.EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                CommonControls.ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
            End If
        End If
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Unlike the solid overrides, this does not depend on the solid-properties option. Clearing it
    ''' blanks the advanced viscosity textbox and reloads nothing.
    ''' </summary>
    Private Sub CHK_ViscosityOverrideAdv_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ViscosityOverrideAdv.CheckStateChanged
        If LoadFlag Then Exit Sub
        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            TXT_SlurryViscosityAdv.Text = ""
            CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SlurryViscosityAdv)
        Else
            CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
            CommonControls.ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
        End If
        ToggleHighlightTwice()
    End Sub

#End Region

#Region "Combo Box Units"
    ''' <summary>
    ''' Converts the bulk modulus from the unit held in Tag to the newly selected unit. Because VB
    ''' And does not short-circuit, every part of the condition, including UnitsExist(.Tag), is
    ''' evaluated each time.
    ''' </summary>
    Private Sub CMB_BulkModulusUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_BulkModulusUnits.SelectedIndexChanged
        Dim PrevUnits As String, Temp As Single
        Dim tString As String
        With CMB_BulkModulusUnits
            If GetFluidTypeFromForm() > 0 And TXT_BulkModulus.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                PrevUnits = CMB_BulkModulusUnits.Tag
                Temp = CommonNumbers.CSingle(TXT_BulkModulus.Text, False, False)
                Temp = ConvertPressure(Temp, PrevUnits, .Text, -1)
                TXT_BulkModulus.Text = ToSTR(Temp)
            End If
            ' In advanced slurry mode the slurry bulk modulus is converted as well. It still uses
            ' the old unit, because Tag has not been updated yet.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And TXT_SlurryBulkModulusAdv.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    tString = .Tag
                    Temp = CommonNumbers.CSingle(TXT_SlurryBulkModulusAdv.Text, False, False)
                    Temp = ConvertPressure(Temp, tString, .Text, -1)
                    TXT_SlurryBulkModulusAdv.Text = ToSTR(Temp)
                End If
            End If
            ' Tag is updated last, and for every selection, so the next change converts from this
            ' unit. Moving this line above the conversions would turn them into no-ops.
            .Tag = .Text
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the concentration unit list to suit the selected concentration type, then clears
    ''' the computed properties.
    ''' </summary>
    Private Sub CMB_SlurryConcType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryConcType.SelectedIndexChanged
        Dim UnitString As String

        ' Only in EXE_Mode do errors jump to the label, which just exits; ClearProperties is then
        ' skipped. Otherwise errors propagate to the caller.
        If EXE_Mode Then
            On Error GoTo CMB_SchA
        End If

        With CMB_SlurryConcType
            ' With no selection, the method leaves before ClearProperties.
            If .SelectedIndex < 0 Then Exit Sub
            Select Case CType(CMB_SlurryConcType.SelectedItem.Value, Fluid.conctypeEnum)
                Case Fluid.conctypeEnum.conctypeGramsPerLiter
                    CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)

                    ' The display text comes from GetCustomDisplayUnit, while the stored value
                    ' stays "gram/liter", and that value is then selected.
                    UnitString = GetCustomDisplayUnit(8, "gram/liter")

                    With CMB_SolidConcentrationUnits
                        .BindStart()
                        .AFTListAdd(UnitString, "gram/liter", 0)
                        .BindEnd()
                        .AFTListSetSelectedItem("gram/liter", True)
                    End With

                Case Fluid.conctypeEnum.conctypeMassFraction, Fluid.conctypeEnum.conctypeVolFraction
                    CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)
                    Load_Percent_Units(CMB_SolidConcentrationUnits, False)
                Case Fluid.conctypeEnum.conctypeSolidsRatio

                    ' Nothing is added between BindStart and BindEnd, and the combo is then
                    ' disabled for the solids-ratio type.
                    CMB_SolidConcentrationUnits.BindStart()
                    CMB_SolidConcentrationUnits.BindEnd()

                    CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, False, True)
            End Select
        End With

        ClearProperties()
        Exit Sub
CMB_SchA:

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Only in simple slurry mode are values converted. The guard checks only the pure-fluid
    ''' textbox, yet the slurry density is converted too.
    ''' </summary>
    Private Sub CMB_SlurryDensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryDensityUnits.SelectedIndexChanged
        Dim PrevUnits As String, Temp As Single

        With CMB_SlurryDensityUnits
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If TXT_PureFluidDensity.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    PrevUnits = CMB_SlurryDensityUnits.Tag
                    Temp = CommonNumbers.CSingle(TXT_PureFluidDensity.Text, False, False)
                    ' The value is converted to lbm/ft3 and then out to the new unit. For example,
                    ' if the old unit's factor is 1 and the new one's is 0.5, then 10 becomes 10 *
                    ' 1 / 0.5 = 20.
                    Temp = Temp * Convert_To_lbm_ft3(PrevUnits) / Convert_To_lbm_ft3(.Text)
                    TXT_PureFluidDensity.Text = ToSTR(Temp)
                    Temp = CommonNumbers.CSingle(TXT_SlurryDensity.Text, False, False)
                    Temp = Temp * Convert_To_lbm_ft3(PrevUnits) / Convert_To_lbm_ft3(.Text)
                    TXT_SlurryDensity.Text = ToSTR(Temp)
                End If
            End If
            ' Tag is updated even outside simple mode, so a later conversion always starts from
            ' the currently shown unit.
            .Tag = .Text
        End With
    End Sub
    ''' <summary>
    ''' Same pattern as the density handler, using Convert_To_lbm_p_sec_ft factors on the pure-fluid
    ''' and slurry viscosity textboxes.
    ''' </summary>
    Private Sub CMB_SlurryViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryViscosityUnits.SelectedIndexChanged
        Dim PrevUnits As String, Temp As Single

        With CMB_SlurryViscosityUnits
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If TXT_PureFluidViscosity.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    PrevUnits = CMB_SlurryViscosityUnits.Tag
                    Temp = CommonNumbers.CSingle(TXT_PureFluidViscosity.Text, False, False)
                    Temp = Temp * Convert_To_lbm_p_sec_ft(PrevUnits) / Convert_To_lbm_p_sec_ft(.Text)
                    TXT_PureFluidViscosity.Text = ToSTR(Temp)
                    Temp = CommonNumbers.CSingle(TXT_SlurryViscosity.Text, False, False)
                    Temp = Temp * Convert_To_lbm_p_sec_ft(PrevUnits) / Convert_To_lbm_p_sec_ft(.Text)
                    TXT_SlurryViscosity.Text = ToSTR(Temp)
                End If
            End If
            .Tag = .Text
        End With
    End Sub
    ''' <summary>
    ''' Same pattern, converting the VP textboxes through ConvertPressure instead of a factor ratio.
    ''' </summary>
    Private Sub CMB_SlurryVPUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryVPUnits.SelectedIndexChanged
        Dim PrevUnits As String, Temp As Single

        With CMB_SlurryVPUnits
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If TXT_PureFluidVP.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    PrevUnits = CMB_SlurryVPUnits.Tag
                    Temp = CommonNumbers.CSingle(TXT_PureFluidVP.Text, False, False)
                    Temp = ConvertPressure(Temp, PrevUnits, .Text, -1)
                    TXT_PureFluidVP.Text = ToSTR(Temp)
                    Temp = CommonNumbers.CSingle(TXT_SlurryVP.Text, False, False)
                    Temp = ConvertPressure(Temp, PrevUnits, .Text, -1)
                    TXT_SlurryVP.Text = ToSTR(Temp)
                End If
            End If
            .Tag = .Text
        End With
    End Sub

#End Region

#Region "Combo box Solids"

    ''' <summary>
    ''' A new solid discards the computed properties and overrides and resets TempD50D85Units to
    ''' "None" before loading properties with EmptyProp.
    ''' </summary>
    Private Sub CMB_SolidName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SolidName.SelectedIndexChanged
        Dim EmptyProp As solidsPropertyEnum

        ClearProperties()
        ClearOverrides()
        TempD50D85Units = "None"

        EmptyProp = solidsPropertyEnum.EmptyProp
        LoadSolidProperties(EmptyProp)
    End Sub

#End Region

    ''' <summary>
    ''' Runs the F2 key handler twice in a row with the same arguments. It is called after each
    ''' override change that is not skipped by LoadFlag.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        'Call twice
        Call SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(Keys.F2))
        Call SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(Keys.F2))

    End Sub
    ''' <summary>
    ''' Changing concentration units converts nothing; it only clears the computed properties.
    ''' </summary>
    Private Sub CMB_SolidConcentrationUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SolidConcentrationUnits.SelectedIndexChanged
        Call ClearProperties()
    End Sub

    ''' <summary>
    ''' Converts specific heat through Convert_To_Btu_p_lbm_R factors from the unit in Tag. In
    ''' advanced slurry mode the slurry textbox is converted too, before Tag is updated.
    ''' </summary>
    Private Sub CMB_SpecificHeatUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SpecificHeatUnits.SelectedIndexChanged
        Dim PrevUnits As String, Temp As Single
        Dim tString As String
        With CMB_SpecificHeatUnits
            If GetFluidTypeFromForm() > 0 And TXT_SpecificHeat.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                PrevUnits = .Tag

                Temp = CommonNumbers.CSingle(TXT_SpecificHeat.Text, False, False)
                Temp = Temp * Convert_To_Btu_p_lbm_R(PrevUnits) / Convert_To_Btu_p_lbm_R(.Text)
                TXT_SpecificHeat.Text = ToSTR(Temp)
            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And TXT_SlurrySpecificHeatAdv.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    tString = .Tag
                    Temp = CommonNumbers.CSingle(TXT_SlurrySpecificHeatAdv.Text, False, False)
                    Temp = Temp * Convert_To_Btu_p_lbm_R(tString) / Convert_To_Btu_p_lbm_R(.Text)
                    TXT_SlurrySpecificHeatAdv.Text = ToSTR(Temp)
                End If
            End If
            .Tag = .Text
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as specific heat, using Convert_To_Btu_p_hr_ft_R for the thermal conductivity
    ''' textboxes.
    ''' </summary>
    Private Sub CMB_ThermalConductivityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ThermalConductivityUnits.SelectedIndexChanged
        Dim PrevUnits As String, Temp As Single
        Dim tString As String
        With CMB_ThermalConductivityUnits
            If GetFluidTypeFromForm() > 0 And TXT_ThermalConductivity.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                PrevUnits = .Tag
                Temp = CommonNumbers.CSingle(TXT_ThermalConductivity.Text, False, False)
                Temp = Temp * Convert_To_Btu_p_hr_ft_R(PrevUnits) / Convert_To_Btu_p_hr_ft_R(.Text)
                TXT_ThermalConductivity.Text = ToSTR(Temp)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And TXT_SlurryThermCondAdv.Text <> "" And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    tString = .Tag
                    Temp = CommonNumbers.CSingle(TXT_SlurryThermCondAdv.Text, False, False)
                    Temp = Temp * Convert_To_Btu_p_hr_ft_R(tString) / Convert_To_Btu_p_hr_ft_R(.Text)
                    TXT_SlurryThermCondAdv.Text = ToSTR(Temp)
                End If
            End If
            .Tag = .Text
        End With
    End Sub
#End Region

#Region "Internal Functions (Used for Slurries, but not directly called in the designer)"

#Region "Fluids"
    ''' <summary>
    ''' Appends an entry at index NumFluidAlias, so element 0 of both arrays is never used. The
    ''' alias starts equal to the name, and a duplicate name is simply appended again.
    ''' </summary>
    Friend Sub AddNewAlias(ByRef FluidName As String)
        NumFluidAlias = NumFluidAlias + 1
        ReDim Preserve TempCPFluidname(NumFluidAlias)
        ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)

        TempCPFluidname(NumFluidAlias) = FluidName
        TempCPFluidnameAlias(NumFluidAlias) = TempCPFluidname(NumFluidAlias)
    End Sub

    ''' <summary>
    ''' Uses system data when the option is 3 or less, and otherwise the root nodes of the project
    ''' fluids tree.
    ''' </summary>
    Friend Function FluidAlreadyInProject(ByRef FluidName As String) As Boolean
        Dim n As Integer
        Dim cPFluids As TreeNode
        Dim Temp As String

        FluidAlreadyInProject = False
        If GetOption(FRM_Constant, -1) <= 3 Then
            With ComponentData.SystemData
                'Do we already have this pure fluid?
                For n = 1 To .NumberOfProjectFluids
                    With .ProjectFluid(n)
                        ' Only project fluids with CPNumFluidsInMixture above zero are compared,
                        ' so in this route entries without mixture components never match.
                        If .CPNumFluidsInMixture > 0 Then
                            If .FluidName = FluidName Then
                                FluidAlreadyInProject = True
                                Exit For
                            End If
                        End If
                    End With
                Next n
            End With
        Else
            With TVW_ProjectFluids
                'Cannot use the old while n <= .Count type since some nodes may be hidden.
                'This screws up the count
                For Each cPFluids In .Nodes
                    If cPFluids.Parent Is Nothing Then
                        ' For type-1 nodes the text is passed through RemoveEndParentheticalString
                        ' before the compare. LoadChempakIntoTree labels mixture roots with a "
                        ' (mixture)" suffix.
                        If SysPropFluidType(cPFluids.Tag) = 1 Then
                            Temp = RemoveEndParentheticalString(cPFluids.Text)
                        Else
                            Temp = cPFluids.Text
                        End If

                        If Temp = FluidName Then
                            FluidAlreadyInProject = True
                            Exit For
                        End If
                    End If
                Next
            End With
        End If
    End Function
    ''' <summary>
    ''' An empty name or "None" counts as available. Any other name is available only if a root
    ''' node's text equals it exactly, with no suffix removed.
    ''' </summary>
    Private Function FluidAvailable(ByRef FluidName As String) As Boolean
        Dim Temp As String
        Dim pPFluids As TreeNode

        If (FluidName = "") Or (FluidName = "None") Then
            FluidAvailable = True
            Exit Function
        End If

        FluidAvailable = False
        If Not EmptyString(FluidName) And TVW_ProjectFluids.Nodes.Count > 0 Then
            With TVW_ProjectFluids

                'Cannot use the old while n <= .Count type since some nodes may be hidden.
                'This screws up the count
                For Each pPFluids In .Nodes
                    If GetFluidTypeFromForm() = 2 Then
                        Temp = pPFluids.Text
                    Else
                        Temp = pPFluids.Text
                    End If

                    If FluidName = Temp And pPFluids.Parent Is Nothing Then
                        FluidAvailable = True
                        Exit For
                    End If
                Next
            End With
        End If
    End Function
    ''' <summary>
    ''' Linear search from index 1 that stops at the first match, so a duplicated name returns its
    ''' first alias. If nothing matches, the name itself is returned.
    ''' </summary>
    Private Function GetAliasName(ByRef FullFluidName As String) As String
        Dim Index As Integer

        Dim Found As Boolean
        Found = False
        For Index = 1 To NumFluidAlias
            If TempCPFluidname(Index) = FullFluidName Then
                Found = True
                Exit For
            End If
        Next

        ' Found guards the result, because after a loop with no match Index is NumFluidAlias + 1,
        ' past the end of the arrays.
        If Found Then
            GetAliasName = TempCPFluidnameAlias(Index)
        Else
            GetAliasName = FullFluidName
        End If
    End Function
    ''' <summary>
    ''' Tries "New Mixture 1", "New Mixture 2" and so on until FluidAlreadyInProject returns False.
    ''' For example, if 1 and 2 exist, it returns "New Mixture 3".
    ''' </summary>
    Private Function GetNewMixtureDefaultName() As String
        Dim stemString As String
        Dim Index As Integer
        Dim NewString As String
        stemString = "New Mixture "
        Index = 1
        NewString = stemString & ToSTR(Index)
        Do While FluidAlreadyInProject(NewString)
            Index = Index + 1
            NewString = stemString & ToSTR(Index)
        Loop
        GetNewMixtureDefaultName = stemString & ToSTR(Index)
    End Function
    ''' <summary>
    ''' Adds project fluids to the tree, then selects the first node as if it had been clicked.
    ''' </summary>
    Private Sub LoadChempakIntoTree()
        Dim pKeyString As String
        Dim pMixFluid As TreeNode, pPFluid As TreeNode
        Dim pDisplayString As String
        Dim pMixKey As String
        Dim Index1 As Integer, Index2 As Integer
        Dim StartIndex As Integer, EndIndex As Integer

        If EXE_Mode Then
            On Error GoTo LoadChempakIntoTreeError
        End If

        ' With usage type 1, only fluid 1 is loaded when the option is 3 or less, and all project
        ' fluids otherwise. Any other usage type loads only PipeFluidObjectIndex.
        If mvarFormUsageType = 1 Then
            If GetOption(FRM_Constant, -1) <= 3 Then
                StartIndex = 1
                EndIndex = 1
            Else
                StartIndex = 1
                EndIndex = ComponentData.SystemData.NumberOfProjectFluids
            End If
        Else
            StartIndex = PipeFluidObjectIndex
            EndIndex = PipeFluidObjectIndex
        End If

        With ComponentData.SystemData
            For Index1 = StartIndex To EndIndex
                ' Fluids with an empty name are skipped entirely.
                If Not EmptyString(.ProjectFluid(Index1).FluidName) Then

                    Select Case .ProjectFluid(Index1).CPFluid_IR
                        ' A positive CPFluid_IR gives a single pure-fluid node. Zero or less
                        ' builds a mixture root with one child per component.
                        Case Is > 0
                            pKeyString = MixKey(0, 0) & CStr(.ProjectFluid(Index1).CPFluid_IR)
                            pPFluid = AddNodeToTreeView(TVW_ProjectFluids, "", pKeyString, .ProjectFluid(Index1).FluidName, -1, Nothing)

                            pDisplayString = pPFluid.Text
                            AddNewAlias(pDisplayString)
                            ' The alias is registered under the node's displayed text, so both
                            ' alias arrays get a matching entry.
                            SetAliasName(pDisplayString, .ProjectFluid(Index1).FluidNameAlias)
                        Case Else
                            pMixKey = MixKey(1, .ProjectFluid(Index1).CPMixtureNumber)
                            pMixFluid = AddNodeToTreeView(TVW_ProjectFluids, "", pMixKey, .ProjectFluid(Index1).FluidName & " (mixture)", -1, Nothing)

                            For Index2 = 1 To .ProjectFluid(Index1).CPNumFluidsInMixture
                                ' The fraction is shown as a percentage. For a fraction of 0.25,
                                ' 100 * 0.25 = 25 is passed to ToSTR and wrapped as " (25%)" after
                                ' the component name.
                                pDisplayString = .ProjectFluid(Index1).CPMixture(Index2).Fluidname & " (" & ToSTR(100 * .ProjectFluid(Index1).CPMixture(Index2).MixtureFraction) & "%)"
                                pKeyString = MixKey(2, .ProjectFluid(Index1).CPMixtureNumber) & ToSTR(.ProjectFluid(Index1).CPMixture(Index2).Fluid_IR)
                                ' The child is attached by passing the mixture node's Tag as the
                                ' parent key.
                                pPFluid = AddNodeToTreeView(TVW_ProjectFluids, pMixFluid.Tag, pKeyString, pDisplayString, -1, Nothing)

                                AddNewAlias(.ProjectFluid(Index1).CPMixture(Index2).Fluidname)
                                SetAliasName(.ProjectFluid(Index1).CPMixture(Index2).Fluidname, .ProjectFluid(Index1).CPMixture(Index2).FluidNameAlias)
                                ' The child's Tag is overwritten with its mixture fraction after
                                ' the node is created, so it holds a number rather than a key.
                                pPFluid.Tag = .ProjectFluid(Index1).CPMixture(Index2).MixtureFraction
                            Next Index2

                            pMixFluid.Expand()
                    End Select

                End If
            Next Index1
        End With

        If TVW_ProjectFluids.Nodes.Count > 0 Then
            pMixFluid = TVW_ProjectFluids.Nodes.Item(0)
            TVW_ProjectFluids.SelectedNode = pMixFluid
            ' Setting SelectedNode does not raise NodeMouseClick, so the handler is called
            ' directly with a synthetic left click to load the first fluid's data.
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New TreeNodeMouseClickEventArgs(pMixFluid, MouseButtons.Left, 1, 0, 0))

            With TXT_Temperature
                If .Enabled And .Visible Then .Focus()
            End With
        End If
        Exit Sub
' Reached only in EXE_Mode on error. Nodes added before the error stay in the tree, and no node is
' selected.
LoadChempakIntoTreeError:

        On Error GoTo 0
    End Sub


#End Region

#End Region

End Class
