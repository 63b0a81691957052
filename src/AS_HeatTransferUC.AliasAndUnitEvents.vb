' Option Compare Text makes every string comparison here, such as alias lookups and unit tests,
' ignore case. The code keeps per-fluid alias names in two parallel 1-based arrays,
' TempCPFluidname and TempCPFluidnameAlias, whose live length is NumFluidAlias, and handles
' removing fluids from the project tree. Each unit combo box stores its previous unit text in its
' Tag, so a change event can convert the entered value from the old unit to the new one before
' recording the new unit. F2 (or a double-click) recolours input fields by fluid type and slurry
' settings, and F3 writes the available fluid list to a text file outside EXE_Mode.
Option Compare Text

#Region "Imports"

Imports ImpControls
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo

#End Region

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

#Region "Vars used by Code"

    ''' <summary>
    ''' Counter read by the GotFocus handler; while it is 0 the first input box gets focus, and
    ''' after that first pass it stays non-zero, so focus is placed only once.
    ''' </summary>
    Dim gv As Integer

    ''' <summary>
    ''' Prepares a mixture dialog: a default name, the fluid list (source 2 when Chempak is checked,
    ''' otherwise 7), and the fraction column header at row 0, column 2 of its grid.
    ''' </summary>
    Private Sub SetupMixtureForm(ByVal mixtureform As CreateMixture_Form)

        With mixtureform
            .TXT_NewMixtureName.Text = GetNewMixtureDefaultName()

            'add fluids to list
            If OPT_Database_Chempak.Checked = True Then LoadFluidsIntoList(2, .LVW_AvailableFluids, False) Else LoadFluidsIntoList(7, .LVW_AvailableFluids, False)

            'set up grid column headers
            .GRD_Data.Row = 0
            .GRD_Data.Col = 2
            ' If the fraction basis option matches neither case, the header cell and label keep
            ' whatever text the dialog already had.
            Select Case CommonControls.GetOption(FRM_MixFractionBasis, -1)
                Case FractionBasisEnum.FractionBasisMass
                    .GRD_Data.Text = "Mass" & vbNewLine & "Fraction (%)"
                    ' The ampersand makes F the label's keyboard access key, so it is not shown as
                    ' text.
                    .LBL_Fraction.Text = "Mass &Fraction:"
                Case FractionBasisEnum.FractionBasisMole
                    .GRD_Data.Text = "Mole" & vbNewLine & "Fraction (%)"
                    .LBL_Fraction.Text = "Mole &Fraction:"
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Finds the fluid by linear search over slots 1..NumFluidAlias, comparing against the name
    ''' after RemoveEndParentheticalString and ignoring case. An empty or null new alias never
    ''' overwrites a stored one, and an unknown fluid changes nothing.
    ''' </summary>
    Private Sub SetAliasName(ByRef FullFluidName As String, ByRef NewAliasName As String)
        'Purpose: to change an Alias name in the temp array
        Dim i As Integer
        Dim Str1, Str2 As String
        Dim bFound As Boolean

        Str1 = RemoveEndParentheticalString(FullFluidName)
        bFound = False
        For i = 1 To NumFluidAlias 'Gives the last element in the array
            Str2 = TempCPFluidname(i)
            If Str2 = Str1 Then
                bFound = True
                Exit For
            End If
        Next i
        ' After Exit For, i still holds the matching slot; when nothing matched, i ends one past
        ' NumFluidAlias, and bFound keeps that index from being used.
        If bFound And (Not String.IsNullOrEmpty(NewAliasName)) Then
            TempCPFluidnameAlias(i) = NewAliasName
        End If

    End Sub

    ''' <summary>
    ''' Unlike SetAliasName, this compares the full name as given, without stripping a trailing
    ''' parenthetical. A name that is not in the arrays leaves them unchanged.
    ''' </summary>
    Private Sub RemoveAlias(ByRef FullFluidName As String)
        'purpose: to remove an alias from the list
        Dim i As Integer
        Dim bFound As Boolean

        bFound = False
        For i = 1 To NumFluidAlias 'gives the last element in the array
            If TempCPFluidname(i) = FullFluidName Then
                bFound = True
                Exit For
            End If
        Next

        If bFound Then

            ' Removal swaps the last entry into the freed slot, so order is not kept. Example:
            ' with three entries and a match at slot 1, entry 3 moves to slot 1, the count drops
            ' to 2 and both arrays are resized to upper bound 2. A match on the last slot just
            ' copies onto itself.
            TempCPFluidname(i) = TempCPFluidname(NumFluidAlias)
            TempCPFluidnameAlias(i) = TempCPFluidnameAlias(NumFluidAlias)
            NumFluidAlias = NumFluidAlias - 1

            If NumFluidAlias > 0 Then
                ReDim Preserve TempCPFluidname(NumFluidAlias)
                ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)
            Else 'numfluidalias = 0 -> erase array of fluids
                ' With no aliases left, both arrays are released and become Nothing, so any code
                ' that adds an alias later must create them again before indexing.
                Erase TempCPFluidname
                Erase TempCPFluidnameAlias
            End If

        End If

    End Sub

    ''' <summary>
    ''' The Tag of the alias box holds the value to fall back to; it is written back to the box and
    ''' then stored as the alias for that fluid. A disabled box is left alone.
    ''' </summary>
    Private Sub BTN_ResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ResetAlias.Click
        'Purpose: to clear the existing alias name
        With TXT_Alias
            If (.Enabled) Then
                .Text = CStr(.Tag)
                SetAliasName(.Tag, .Text)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Removes the selected project fluid after a Yes/No prompt worded by where the form was opened
    ''' from, then resets button states for the new tree contents.
    ''' </summary>
    Private Sub BTN_Remove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Remove.Click

        Dim selectedNode As Integer
        Dim MessageToDisplay As String
        Dim Response As DialogResult

        If TVW_ProjectFluids.SelectedNode IsNot Nothing Then selectedNode = TVW_ProjectFluids.SelectedNode.Index()
        If TVW_ProjectFluids.SelectedNode Is Nothing OrElse Err.Number > 0 Then

            'No fluids are selected to be removed
            MessageToDisplay = "No fluid is selected. Cannot remove."
            ShowMessage(MessageToDisplay, , MessageBoxIcon.Information, Me)

        Else
            ' In EXE_Mode, runtime errors in the rest of this handler are skipped and execution
            ' continues with the next statement.
            If EXE_Mode Then On Error Resume Next

            Select Case mvarFormUsageType

                Case FormUsageFromPipe
                    MessageToDisplay = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from pipe?"
                Case FormUsageFromGroup
                    MessageToDisplay = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from group?"
                Case FormUsageEdit
                    MessageToDisplay = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from model?"

            End Select

            Response = ShowMessage(MessageToDisplay, MessageBoxButtons.YesNo, MessageBoxIcon.Information, Me)

            ' Only an explicit No cancels; any other response goes on to remove the fluid.
            If Response = Windows.Forms.DialogResult.No Then Exit Sub 'not sure of what to do with the no button

            'Perform Remove Button action
            RemoveFluid()

            'Remove button behavior
            If TVW_ProjectFluids.Nodes.Count = 0 And (GetFluidTypeFromForm() = FluidTypeChempak Or GetFluidTypeFromForm() = FluidTypeRefProp) Then
                ' Creating a mixture is allowed only when no project fluids remain and the type is
                ' Chempak or RefProp.
                BTN_CreateMixture.Enabled = True
            Else
                BTN_CreateMixture.Enabled = False
            End If
            ' Remove and AddToDatabase are always disabled after a removal, and Add is turned back
            ' on only for the fluid types listed below.
            BTN_Remove.Enabled = False
            BTN_AddToDatabase.Enabled = False
            Select Case GetFluidTypeFromForm()
                Case FluidTypeASMESteam, FluidTypeChempak, FluidTypeChempakMixture, FluidTypeStandard
                    BTN_Add.Enabled = True
            End Select
            ' Re-enables the controls in FRM_Constant, then DisablePropertyDataFields runs after
            ' them, so its changes take effect last.
            CommonControls.EnableControlsInContainer(Nothing, FRM_Constant, Nothing, Nothing, True)
            DisablePropertyDataFields()

        End If

    End Sub

    ''' <summary>
    ''' The mSlurryData menu entry is offered only when the form is not in normal display mode. The
    ''' menu opens just below the button (y offset equals its height), so Sender must be a Button.
    ''' </summary>
    Private Sub BTN_SameAsParent_Click(ByVal Sender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_SameAsParent.Click

        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            mSlurryData.Visible = False
        Else
            mSlurryData.Visible = True
        End If

        cmData.Show(CType(Sender, Control), 0, CType(Sender, Button).Height)

    End Sub

    ''' <summary>
    ''' The conversion runs only when a fluid type is set, the box has text, an item is selected,
    ''' and the Tag holds a recognised unit. On the first selection the Tag is not yet a unit, so
    ''' the value is not converted and only the unit is recorded.
    ''' </summary>
    Private Sub CMB_DensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_DensityUnits.SelectedIndexChanged
        'Purpose: to update the density value when the units change and there's a value
        'If validation is bypassed then revert back to before validation is bypassed
        Dim Value As Single
        Dim OLD_Units As String

        With CMB_DensityUnits
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_Density.Text) And .SelectedIndex >= 0 _
                    And UnitsExist(CStr(.Tag)) Then

                'Store Value in lbm/ft3
                OLD_Units = CStr(.Tag)
                Value = CSingle(TXT_Density.Text, False, False)
                ' The value goes to lbm/ft3 through the old unit's factor and then out through the
                ' new unit's factor. Example: 2 with an old factor of 3 and a new factor of 1.5
                ' becomes 2 × 3 / 1.5 = 4.
                Value = Value * Convert_To_lbm_ft3(OLD_Units) / Convert_To_lbm_ft3(.Text)
                TXT_Density.Text = ToSTR(Value)

            End If

            ' In advanced slurry mode the same combo also drives the slurry density box, which is
            ' converted the same way.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryDensityAdv.Text) And .SelectedIndex >= 0 _
                        And UnitsExist(CStr(.Tag)) Then

                    'Store Value in lbm/ft3
                    OLD_Units = CStr(.Tag)
                    Value = CSingle(TXT_SlurryDensityAdv.Text, False, False)
                    Value = Value * Convert_To_lbm_ft3(OLD_Units) / Convert_To_lbm_ft3(.Text)
                    TXT_SlurryDensityAdv.Text = ToSTR(Value)

                End If

            End If

            'Store the Unit Text Value
            .Tag = .Text
        End With

    End Sub

    ''' <summary>
    ''' Re-runs the pressure box's Leave logic so the entered value is re-processed in the new unit;
    ''' an empty box is skipped.
    ''' </summary>
    Private Sub CMB_PressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PressureUnits.SelectedIndexChanged

        'Rerun the conversion
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Clears the derived properties first, then re-runs the temperature Leave logic every time,
    ''' even when the box is empty.
    ''' </summary>
    Private Sub CMB_TemperatureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TemperatureUnits.SelectedIndexChanged

        ClearProperties()

        'Rerun the conversion
        TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Same pattern as the density handler, but the conversion goes through ConvertPressure from
    ''' the old unit to the new one instead of a factor ratio.
    ''' </summary>
    Private Sub CMB_VaporPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VaporPressureUnits.SelectedIndexChanged
        'Purpose: to update vapor pressure value when units changed and value exists
        Dim Value As Single
        Dim OLD_Units As String

        With CMB_VaporPressureUnits
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_VaporPressure.Text) And .SelectedIndex >= 0 _
                    And UnitsExist(CStr(.Tag)) Then

                OLD_Units = CStr(.Tag)
                Value = CSingle(TXT_VaporPressure.Text, False, False)
                Value = ConvertPressure(Value, OLD_Units, .Text, -1)
                TXT_VaporPressure.Text = ToSTR(Value)

            End If

            ' In advanced slurry mode the slurry vapor pressure box is converted with the same old
            ' and new units.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryVaporPressureAdv.Text) And .SelectedIndex >= 0 _
                        And UnitsExist(CStr(.Tag)) Then

                    OLD_Units = CStr(.Tag)
                    Value = CSingle(TXT_SlurryVaporPressureAdv.Text, False, False)
                    Value = ConvertPressure(Value, OLD_Units, .Text, -1)
                    TXT_SlurryVaporPressureAdv.Text = ToSTR(Value)

                End If

            End If

            'Store the Unit Text Value
            .Tag = .Text
        End With

    End Sub

    ''' <summary>
    ''' Same pattern as the density handler, using lbm/(ft·s) factors: value × factor(old) /
    ''' factor(new).
    ''' </summary>
    Private Sub CMB_ViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscosityUnits.SelectedIndexChanged
        'Purpose: to update viscosity value when units changed and value exists

        Dim Value As Single
        Dim OLD_Units As String

        With CMB_ViscosityUnits
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_Viscosity.Text) And .SelectedIndex >= 0 _
                    And UnitsExist(CStr(.Tag)) Then

                'Store Value in lbm/ft/sec
                OLD_Units = CStr(.Tag)
                Value = CSingle(TXT_Viscosity.Text, False, False)
                Value = Value * Convert_To_lbm_p_sec_ft(OLD_Units) / Convert_To_lbm_p_sec_ft(.Text)
                TXT_Viscosity.Text = ToSTR(Value)

            End If

            ' In advanced slurry mode the slurry viscosity box follows the same conversion.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryViscosityAdv.Text) And .SelectedIndex >= 0 _
                        And UnitsExist(CStr(.Tag)) Then

                    'Store Value in lbm/ft/sec
                    OLD_Units = CStr(.Tag)
                    Value = CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                    Value = Value * Convert_To_lbm_p_sec_ft(OLD_Units) / Convert_To_lbm_p_sec_ft(.Text)
                    TXT_SlurryViscosityAdv.Text = ToSTR(Value)

                End If

            End If

            'Store the Unit Text Value
            .Tag = .Text
        End With

    End Sub

    ''' <summary>
    ''' Runs on GotFocus, not activation, and only the first time; gv is bumped even when no case
    ''' matches or the target box cannot take focus, so it never tries again.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.GotFocus

        If gv = 0 Then

            'Set the focus to the first text box
            Select Case GetFluidTypeFromForm()
                Case cnstFluidTypeProjectDefault
                    With TXT_Density
                        If .Enabled And .Visible Then
                            .Focus()
                        End If
                    End With

                Case FluidTypeStandard
                    With TXT_Temperature
                        If .Enabled And .Visible Then
                            .Focus()
                        End If
                    End With

                Case 2, 3, 4, 6, 7
                    With TXT_Pressure
                        If .Enabled And .Visible Then
                            .Focus()
                        End If
                    End With

            End Select

            gv = gv + 1
        End If

    End Sub

    ''' <summary>
    ''' Ctrl+K falls into an empty branch, so it does nothing here. F2 recolours inputs, F1 opens
    ''' help, and F3 dumps fluids only outside EXE_Mode.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        If eventArgs.Modifiers() = Keys.Control And eventArgs.KeyCode = Keys.K Then
        ElseIf KeyCode = System.Windows.Forms.Keys.F2 Then
            Call FORMMDI.MNU_OptionsHighlight(True)
            ' The ambient pressure box's current colour serves as the ordinary manual-entry
            ' colour. When highlighting is off, highlightcolor equals it, so highlighted fields
            ' look like plain entry fields.
            Dim manualEntryColor As Color = TXT_AmbientPressure.BackColor
            Dim highlightcolor As Color
            If ParameterData.Highlight Then
                highlightcolor = GetHighlightColor()
            Else
                highlightcolor = manualEntryColor
            End If

            'in all cases except advanced slurry and details system slurry, background color of density and viscosity fields is same as
            '   parent whether or not rest of control is enabled

            'In cases where control is disabled because you are branching off of a non-slurry parent to create a new slurry, manual
            '   entry should be as for all other fluids

            Dim calcmethod As slurrycalcEnum

            ' Tree and standard-field colouring happens only when the project tree has fluids or
            ' in simple slurry mode; otherwise those fields keep their current colours.
            If TVW_ProjectFluids.Nodes.Count > 0 Or FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                Select Case GetFluidTypeFromForm()
                    ' For these types the property boxes only display values, so they take the
                    ' form's background. The two slurry viscosity boxes are the exception when
                    ' their override boxes are checked, since the user then types the value.
                    Case 1, 2, 3, 4, 5
                        'density and viscosity fields only display values and don't look editable (white) when eqgas or
                        '       pure fluid is branched
                        TXT_Density.BackColor = Me.BackColor
                        TXT_Viscosity.BackColor = Me.BackColor
                        TXT_BulkModulus.BackColor = Me.BackColor
                        TXT_VaporPressure.BackColor = Me.BackColor

                        TXT_SlurryDensityAdv.BackColor = Me.BackColor
                        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SlurryViscosityAdv.BackColor = highlightcolor
                        Else
                            TXT_SlurryViscosityAdv.BackColor = Me.BackColor
                        End If
                        TXT_SlurryVaporPressureAdv.BackColor = Me.BackColor
                        TXT_SlurryBulkModulusAdv.BackColor = Me.BackColor
                        TXT_PureFluidDensity.BackColor = Me.BackColor
                        TXT_PureFluidViscosity.BackColor = Me.BackColor
                        TXT_PureFluidVP.BackColor = Me.BackColor
                        TXT_PureFluidBulkModulus.BackColor = Me.BackColor
                        TXT_SlurryDensity.BackColor = Me.BackColor
                        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SlurryViscosity.BackColor = highlightcolor
                        Else
                            TXT_SlurryViscosity.BackColor = Me.BackColor
                        End If
                        TXT_SlurryVP.BackColor = Me.BackColor
                        TXT_SlurryBulkModulus.BackColor = Me.BackColor

                    ' For the project default type, density, viscosity and bulk modulus are
                    ' highlighted, while vapor pressure keeps the manual-entry colour.
                    Case cnstFluidTypeProjectDefault
                        TXT_Density.BackColor = highlightcolor
                        TXT_Viscosity.BackColor = highlightcolor
                        TXT_BulkModulus.BackColor = highlightcolor
                        TXT_VaporPressure.BackColor = manualEntryColor
                End Select


                Select Case GetFluidTypeFromForm()
                    ' For a standard fluid only the temperature is an input; pressure is
                    ' given the read-only look.
                    Case FluidTypeStandard
                        TXT_Temperature.BackColor = highlightcolor
                        TXT_Pressure.BackColor = Me.BackColor
                    Case 2, 3, 4, 6, 7
                        TXT_Temperature.BackColor = highlightcolor
                        TXT_Pressure.BackColor = highlightcolor
                End Select

            End If

            ' Solid-property option 1 highlights each solid input the calc method uses, while
            ' option 2 highlights only those whose override box is checked. This block only ever
            ' assigns the highlight colour and never resets a field to another colour.
            If IsSettlingSlurryMode() Then
                calcmethod = CommonControls.GetOption(FRM_CalcMethod, -1)
                Select Case CommonControls.GetOption(FRM_SolidProps, -1)
                    Case 0
                        TXT_SimpleTemperature.BackColor = highlightcolor
                    Case 1
                        TXT_SimpleTemperature.BackColor = highlightcolor
                        TXT_SolidDensity.BackColor = highlightcolor
                        If OPT_SolidMCalc_User.Checked And calcmethod <> slurrycalcEnum.slurrycalcMinimal _
                                Then TXT_SolidM.BackColor = highlightcolor
                        If calcmethod = slurrycalcEnum.slurrycalcDetailed Then
                            TXT_SolidTermVelParam.BackColor = highlightcolor
                            If OPT_SolidMCalc_Calculated.Checked Then TXT_SolidD85.BackColor = highlightcolor
                        End If
                        If calcmethod <> slurrycalcEnum.slurrycalcMinimal Then TXT_SolidD50.BackColor = highlightcolor
                        TXT_SolidBulkModulus.BackColor = highlightcolor
                        TXT_SolidAmount.BackColor = highlightcolor
                        ' The VSM value box counts as an input only when the VSM method combo is
                        ' on index 2.
                        If CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = highlightcolor
                        If calcmethod = slurrycalcEnum.slurrycalcMinimal Then TXT_Mus.BackColor = highlightcolor
                    Case 2
                        'Color inputs that are manual entry
                        TXT_SimpleTemperature.BackColor = highlightcolor
                        If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidDensity.BackColor = highlightcolor
                        If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked And OPT_SolidMCalc_User.Checked And calcmethod <> slurrycalcEnum.slurrycalcMinimal Then TXT_SolidM.BackColor = highlightcolor
                        If calcmethod = slurrycalcEnum.slurrycalcDetailed Then
                            If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidTermVelParam.BackColor = highlightcolor
                            If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidD85.BackColor = highlightcolor
                        End If
                        If calcmethod <> slurrycalcEnum.slurrycalcMinimal Then
                            If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidD50.BackColor = highlightcolor
                        End If
                        If CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SolidBulkModulus.BackColor = highlightcolor
                        TXT_SolidAmount.BackColor = highlightcolor
                        If CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = highlightcolor
                        If calcmethod = slurrycalcEnum.slurrycalcMinimal Then TXT_Mus.BackColor = highlightcolor
                End Select

            End If
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            ' Clearing KeyCode only changes the local copy; eventArgs is not marked as handled.
            Call BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0

        ElseIf Not EXE_Mode And KeyCode = System.Windows.Forms.Keys.F3 Then
            dbgPrintAllFluids()
        End If
    End Sub

    ''' <summary>
    ''' Writes the available-fluids list to a text file in the current working folder, one fluid per
    ''' line. The file name depends on which database option is checked, and nothing is written in
    ''' EXE_Mode.
    ''' </summary>
    Private Sub dbgPrintAllFluids()
        Dim lItem As ListViewItem
        Dim str As String
        Dim pdTemp As Fluid
        Dim i As Integer
        Dim FullName As String
        Dim FileUnit As Integer
        Dim SetupResult As Integer

        ' A free file number is reserved up front and shared by whichever branch runs.
        FileUnit = FreeFile()
        If Not EXE_Mode Then
            If OPT_Database_Chempak.Checked Then

                FileOpen(FileUnit, "cpfluids.txt", OpenMode.Output) 'Create the file of fluids
                For Each lItem In LVW_AvailableFluids.Items
                    str = lItem.Text
                    ' Each Chempak or RefProp list item must have at least five subitems, or
                    ' reading SubItems(4) throws.
                    str = str & vbTab & lItem.SubItems(1).Text.ToString
                    str = str & vbTab & lItem.SubItems(2).Text.ToString
                    str = str & vbTab & lItem.SubItems(3).Text.ToString
                    str = str & vbTab & lItem.SubItems(4).Text.ToString
                    str = str & vbNewLine
                    ' Print does not end the line itself, so the vbNewLine appended above
                    ' separates the entries.
                    Print(FileUnit, str)
                Next
                FileClose(FileUnit)


            ElseIf OPT_Database_RefProp.Checked Then

                FileOpen(FileUnit, "regpropfluids.txt", OpenMode.Output)
                For Each lItem In LVW_AvailableFluids.Items
                    str = lItem.Text
                    str = str & vbTab & lItem.SubItems(1).Text.ToString
                    str = str & vbTab & lItem.SubItems(2).Text.ToString
                    str = str & vbTab & lItem.SubItems(3).Text.ToString
                    str = str & vbTab & lItem.SubItems(4).Text.ToString
                    str = str & vbNewLine
                    Print(FileUnit, str)
                Next
                FileClose(FileUnit)


            ElseIf OPT_Database_AFTStandard.Checked Then

                FileOpen(FileUnit, "aftfluids.txt", OpenMode.Output) 'Create the file of fluids
                For Each lItem In LVW_AvailableFluids.Items
                    FullName = lItem.Tag.ToString
                    ' The Tag's first character is dropped and the rest is added to 1 as a number
                    ' before CInt. Example: a Tag of "X12" yields index 13 into CustomFluidObj.
                    i = CInt(FullName.Substring(1, FullName.Length - 1) + 1)
                    pdTemp = CustomFluidObj(i)
                    pdTemp.SetUpCustomData(SetupResult, True)
                    ' Only read-only fluids are written, each with its min and max temperature and
                    ' temperature units after the fluid's custom data is loaded.
                    If pdTemp.FluidReadOnly Then
                        str = lItem.Text
                        str = str & vbTab & pdTemp.MinTemp.ToString
                        str = str & vbTab & pdTemp.MaxTemp.ToString
                        str = str & vbTab & pdTemp.TemperatureUnits.ToString
                        str = str & vbNewLine
                        Print(FileUnit, str)
                    End If
                Next
                FileClose(FileUnit)

            End If

        End If

    End Sub

    ''' <summary>
    ''' A double-click is routed through the KeyDown handler as an F2 press, so it recolours the
    ''' fields exactly as F2 does.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F2))
    End Sub


#End Region

#Region "Public Entities"

    ''' <summary>
    ''' The checked state of this option picks the aftfluids.txt branch of the debug dump.
    ''' </summary>
    Public WithEvents OPT_Database_AFTStandard As System.Windows.Forms.RadioButton
#End Region


End Class
