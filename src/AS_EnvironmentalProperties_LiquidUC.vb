' Lets the user edit the ambient-pressure mode, gravity and the laminar and turbulent transition
' values on a private copy of the environmental data, then write them back on request. The
' constructor copies the incoming data, fills the unit combo boxes, loads the controls through
' LoadEnvironmentInfo and only then clears LoadFlag so that validation can run. Option-button
' handlers enable the inputs that belong to the chosen mode, and ValidateControlInputs marks
' required fields that hold bad values. Two buttons open General_Table_Form dialogs: one edits a
' local ambient-pressure table and the other edits the variable-G table in place.
' TransferEnvironmentalData reads the controls into the data object, resets Density when something
' changed, and pushes the result out through TransferDataToExternalObjects.
#Region "Imports"
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
#End Region

Partial Public Class AS_EnvironmentalProperties_LiquidUC
#Region "Module Level Variables"

    ''' <summary>
    ''' Working copy of the ambient-pressure table. The table dialog edits this copy, and it reaches
    ''' hn.AmbientPressureTable only when TransferEnvironmentalData runs with the table option
    ''' checked, so a cancelled dialog or a different mode leaves the stored table unchanged.
    ''' </summary>
    Private mvarLocalPAmbientTable As New RawDataSet
    ''' <summary>
    ''' Stays True while the constructor fills the controls. The text and check-state changes made
    ''' in LoadEnvironmentInfo raise the events that ValidateControlInputs handles, and this flag
    ''' makes that handler return early.
    ''' </summary>
    Private LoadFlag As Boolean = True
    ''' <summary>
    ''' True when the variable-G dialog has returned OK since the last TransferEnvironmentalData.
    ''' </summary>
    Private mvarVariableGAccepted As Boolean = False


    ''' <summary>
    ''' The control's own data object. The constructor fills it through CopyMeFrom instead of
    ''' holding the caller's object, and TransferEnvironmentalData is what sends the edited values
    ''' onward.
    ''' </summary>
    Friend EnvironmentalPropData As AnalysisSetup.EnvironmentalPropertiesData
    
#End Region

#Region "New Procedures"

''' <summary>Instantiates the User control</summary>
''' <param name="EnvironmentalPropDataIn">defines information defined in UC for the Environmental Properties</param>
    Friend Sub New(ByVal EnvironmentalPropDataIn As AnalysisSetup.EnvironmentalPropertiesData)
        InitializeComponent()

        '==================Setup the Data Object==================

        EnvironmentalPropData = New AnalysisSetup.EnvironmentalPropertiesData
        ' ALL_SECTIONS_IN_GROUP is the same section argument used for the snapshot, the comparison
        ' and the final transfer in TransferEnvironmentalData.
        EnvironmentalPropData.CopyMeFrom(EnvironmentalPropDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        '==================Load the Combo Boxes==================
        Units_Mod.Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)
        Units_Mod.Load_Density_Units(CMB_SubZeroDensityUnits)
        ' The button appears only when VariableGUsed is true; otherwise it keeps its designer
        ' visibility.
        If VariableGUsed Then BTN_VariableG.Visible = True
        '========================================================
        'DEVNOTE: the control is defined as Public, not Friend because of
        '        of a problem with DEV Express when used in a Friend control.
        '   The problem exists in the BASEFORM (AS_Solver_BaseForm)

        LoadEnvironmentInfo()
        ' The order matters: the flag is cleared only after LoadEnvironmentInfo, and the explicit
        ' call below then runs validation once over the fully loaded controls.
        LoadFlag = False
        ValidateControlInputs(Nothing, Nothing)
    End Sub
#End Region

#Region "Private Procedures"

    ''' <summary>
    ''' Fills the controls from hn according to AmbientPressureVariation. Checking an option button
    ''' raises its CheckedChanged handler, which sets which inputs are enabled. If the stored
    ''' variation matches none of the three cases, no option is checked. Gravity and the transition
    ''' values are loaded in every case.
    ''' </summary>
    Private Sub LoadEnvironmentInfo()
        Dim OK As Boolean
        With EnvironmentalPropData.hn
            Select Case .AmbientPressureVariation
                Case GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
                    OPT_ConstantAmbientPressure.Checked = True
                    ' Change_ComboBox_ListIndex reports whether the stored unit text was found in
                    ' the list. The value text is filled only when it was, so a number is never
                    ' shown beside a unit it was not entered in.
                    OK = Change_ComboBox_ListIndex(CMB_AmbientPressureUnits,
                                                   .AmbientPressureUnits.Trim)
                    If OK Then TXT_AmbientPressure.Text = ToSTR(.AmbientPressure)
                Case GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
                    OPT_SubZeroDensity.Checked = True
                    OK = Change_ComboBox_ListIndex(CMB_AmbientPressureUnits,
                                                   .AmbientPressureUnits.Trim)
                    If OK Then TXT_AmbientPressure.Text = ToSTR(.AmbientPressure)
                    OK = Change_ComboBox_ListIndex(CMB_SubZeroDensityUnits,
                                                   .AmbientPressSubZeroDensityUnits.Trim)
                    If OK Then TXT_SubZeroDensity.Text = ToSTR(.AmbientPressSubZeroDensity)
                Case GlobalDeclarations.AmbientPressureVariationEnum.UseTable 'pambient vs elevation table
                    OPT_PAmbientTable.Checked = True
                    ' In table mode only the local table is filled; the pressure and density text
                    ' boxes stay empty and are disabled by the option handler.
                    mvarLocalPAmbientTable.CopyMeFrom(.AmbientPressureTable)
            End Select

            TXT_Gravity.Text = ToSTR(.Gravity)

            TXT_Laminar.Text = ToSTR(.ReTransLam)
            TXT_Turbulent.Text = ToSTR(.ReTransTurb)

        End With

    End Sub

#End Region

#Region "Public Procedures"

    ''' <summary>
    ''' Writes the control values back into EnvironmentalPropData.hn for the checked mode, decides
    ''' whether Density must be reset, clears the variable-G flag and then calls
    ''' TransferDataToExternalObjects. The snapshot is taken first so that the comparison sees only
    ''' the changes made by this call.
    ''' </summary>
    Friend Sub TransferEnvironmentalData()
        'DEVNOTE: this form requires access to rawdata stored in General_Table_Form. Other forms
        'such as hydraulic_transient do not need to see this rawdata, therefore, there is no
        'reason to fully populate EnvironmentalPropData (the User Control Global data structure
        'in anticipation of being called from the calculationengine.

        Dim Old_EnvironmentalProps As New AnalysisSetup.EnvironmentalPropertiesData

        ' Snapshot of the data before the controls are read. It is compared against the updated
        ' object before Density is reset.
        Old_EnvironmentalProps.CopyMeFrom(EnvironmentalPropData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        'User Control is not the best place to initialize AnalysisInfo structure.  It will be done in TransferToAnalysisObject

        With EnvironmentalPropData.hn
            If OPT_ConstantAmbientPressure.Checked Then
                .AmbientPressureVariation =
                    GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
                ' An empty pressure box does not touch AmbientPressure itself; it only sets the
                ' units to "None" and PAmbientPSIA to the fixed default below. A filled box is
                ' converted to psia through ConvertPressure.
                If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
                    .AmbientPressure = CSingle(TXT_AmbientPressure.Text)
                    .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
                    .PAmbientPSIA =
                        ConvertPressure(.AmbientPressure, .AmbientPressureUnits, "psia", -1.0!)
                Else
                    .AmbientPressureUnits = "None"
                    .PAmbientPSIA = 14.69598!
                End If
                ' Constant mode does not use a sub-zero density, so its units and lbm/ft3 value
                ' are reset to fixed defaults.
                .AmbientPressSubZeroDensityUnits = "None"
                .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4!
            ElseIf OPT_SubZeroDensity.Checked Then
                .AmbientPressureVariation =
                    GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
                If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
                    .AmbientPressure = CSingle(TXT_AmbientPressure.Text)
                    .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
                    .PAmbientPSIA =
                        ConvertPressure(.AmbientPressure, .AmbientPressureUnits, "psia", -1.0!)
                Else
                    .AmbientPressureUnits = "None"
                    .PAmbientPSIA = 14.69598!
                End If

                If Not String.IsNullOrEmpty(TXT_SubZeroDensity.Text) Then
                    .AmbientPressSubZeroDensity =
                        CSingle(TXT_SubZeroDensity.Text)
                    .AmbientPressSubZeroDensityUnits = CMB_SubZeroDensityUnits.Text
                    ' The entered density is scaled to lbm/ft3 by the factor that Units_Mod
                    ' returns for the chosen unit. For example, 2 entered with a unit whose factor
                    ' is 3 stores 6.
                    .AmbientPressSubZeroDenity_Lbm_p_ft3 = .AmbientPressSubZeroDensity *
                        Units_Mod.Convert_To_lbm_ft3(.AmbientPressSubZeroDensityUnits)
                Else
                    .AmbientPressSubZeroDensityUnits = "None"
                    .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4!
                End If
            ElseIf OPT_PAmbientTable.Checked Then
                .AmbientPressureVariation =
                    GlobalDeclarations.AmbientPressureVariationEnum.UseTable
                ' Table mode resets the scalar pressure and density fields to their defaults,
                ' copies the local table into hn, and then calls SetupArraysInSolverUnits on the
                ' stored copy.
                .AmbientPressureUnits = "None"
                .PAmbientPSIA = 14.69598!
                .AmbientPressSubZeroDensityUnits = "None"
                .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4!
                .AmbientPressureTable.CopyMeFrom(mvarLocalPAmbientTable)
                .AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
            End If

            ' VariableGExists becomes True only when VariableGUsed is set and the table holds at
            ' least one point. A table with zero points gives False even after the dialog returned
            ' OK.
            If VariableGUsed Then
                If .VariableGTable.NumDataPoints >= 1 Then
                    .VariableGExists = True
                Else
                    .VariableGExists = False
                End If
            Else
                .VariableGExists = False
            End If

            ' An empty gravity box stores 0 rather than keeping the previous value.
            If Not String.IsNullOrEmpty(TXT_Gravity.Text) Then
                .Gravity = CSingle(TXT_Gravity.Text)
            Else
                .Gravity = 0
            End If

            .ReTransLam = CSingle(TXT_Laminar.Text)

            .ReTransTurb = CSingle(TXT_Turbulent.Text)

            ' The variable-G dialog writes straight into hn.VariableGTable, so those edits are
            ' already in the snapshot and the equivalence test cannot detect them.
            ' mvarVariableGAccepted covers that case.
            If .NumberOfProjectFluids > 0 Then
                If .ProjectFluid(1).FluidType <> GlobalDeclarations.FluidSourceType.GasFluid Then
                    ' Density is reset to -1 only when at least one fluid exists, fluid 1 is not a
                    ' gas, and some value differs from the snapshot taken before the controls were
                    ' read or the variable-G table was accepted from its dialog.
                    If mvarVariableGAccepted OrElse Not EnvironmentalPropData.IsEquivalentTo(Old_EnvironmentalProps, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then
                        .Density = -1
                    End If
                End If
            End If
        End With 'AnalysisInfo.EnvironmentalProps
        ' Cleared after every transfer, so a later transfer without a new OK from the dialog
        ' depends only on the snapshot comparison.
        mvarVariableGAccepted = False

        'Transfers any data to AnalysisInfo and other global structures (GeometricProperties, etc.).
        EnvironmentalPropData.TransferDataToExternalObjects(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
    End Sub

#End Region

#Region "Control Events"

    ''' <summary>
    ''' Constant mode enables the pressure value and units and disables the sub-zero density inputs
    ''' and the table button.
    ''' </summary>
    Private Sub OPT_ConstantAtmPressure_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ConstantAmbientPressure.CheckedChanged

        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True
        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False
        BTN_PAmbientTable.Enabled = False

    End Sub

    ''' <summary>
    ''' Sub-zero density mode needs both the ambient pressure and the density, so both groups are
    ''' enabled and only the table button is disabled.
    ''' </summary>
    Private Sub OPT_SubZeroDensity_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_SubZeroDensity.CheckedChanged

        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True
        LBL_SubZeroDensity.Enabled = True
        TXT_SubZeroDensity.Enabled = True
        CMB_SubZeroDensityUnits.Enabled = True
        BTN_PAmbientTable.Enabled = False

    End Sub

    ''' <summary>
    ''' Table mode takes its pressures from the table, so every scalar input is disabled and only
    ''' the table button is enabled.
    ''' </summary>
    Private Sub OPT_PAmbientTable_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_PAmbientTable.CheckedChanged
        LBL_AmbientPressure.Enabled = False
        TXT_AmbientPressure.Enabled = False
        CMB_AmbientPressureUnits.Enabled = False
        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False
        BTN_PAmbientTable.Enabled = True

    End Sub

    ''' <summary>
    ''' The dialog shows the local table, and only an OK result copies the grid back into it. The
    ''' Using block disposes of the form after either result.
    ''' </summary>
    Private Sub BTN_PAmbientTable_Click(sender As Object, e As EventArgs) Handles BTN_PAmbientTable.Click
        Using InputTableForm As New General_Table_Form
        InputTableForm.ShowPAmbientTable(mvarLocalPAmbientTable)
        Dim formResult As DialogResult = InputTableForm.ShowDialog()

        If formResult = DialogResult.OK Then
            InputTableForm.XferGridRawData(mvarLocalPAmbientTable, 1, -1)
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the ambient table, this dialog edits hn.VariableGTable directly. On OK the flag is
    ''' set so the next TransferEnvironmentalData resets Density even though the snapshot already
    ''' holds the new table.
    ''' </summary>
    Private Sub BTN_VariableG_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_VariableG.Click

        Using InputTableForm As New General_Table_Form
        InputTableForm.ShowVariableG(EnvironmentalPropData.hn.VariableGTable)
        Dim formResult As DialogResult = InputTableForm.ShowDialog()

        If formResult = DialogResult.OK Then
            InputTableForm.XferGridRawData(EnvironmentalPropData.hn.VariableGTable, 1, 1)
            mvarVariableGAccepted = True
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Shows or hides the undefined icon beside each field. It is shared with the option events, so
    ''' switching modes rechecks the fields and clears the icons on fields the new mode ignores.
    ''' </summary>
    Private Sub ValidateControlInputs(ByVal Sender As System.Object, ByVal EventArg As System.EventArgs) _
        Handles TXT_AmbientPressure.TextChanged,
         TXT_SubZeroDensity.TextChanged,
         TXT_Gravity.TextChanged,
         TXT_Laminar.TextChanged,
         TXT_Turbulent.TextChanged,
         OPT_ConstantAmbientPressure.CheckedChanged,
         OPT_SubZeroDensity.CheckedChanged,
         OPT_PAmbientTable.CheckedChanged


        ' Skipped during construction. The constructor calls this method directly once loading is
        ' finished.
        If LoadFlag Then Exit Sub

        'Test each of the textboxes that need to be defined before the system can be solved.


        If OPT_ConstantAmbientPressure.Checked Or OPT_SubZeroDensity.Checked Then
            ' Ambient pressure is checked only in the two modes that use it. It passes True as the
            ' third argument, where the density and gravity checks pass False.
            If Not CommonNumbers.ValueOK(TXT_AmbientPressure.Text, 0,
                True, CStr(Single.MaxValue),
                        True, CommonNumbers.ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_AmbientPressure,
                                         ArrowDirection.Right)
            Else
                HideControlUndefinedIcon(TXT_AmbientPressure)
            End If
        Else
            HideControlUndefinedIcon(TXT_AmbientPressure)

        End If

        ' Density is required only in sub-zero density mode; in any other mode its icon is hidden
        ' whatever the text holds.
        If OPT_SubZeroDensity.Checked Then
            If Not CommonNumbers.ValueOK(TXT_SubZeroDensity.Text, 0, False,
                                     CStr(Single.MaxValue), True, CommonNumbers.ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_SubZeroDensity,
                                         ArrowDirection.Right)
            Else
                HideControlUndefinedIcon(TXT_SubZeroDensity)
            End If
        Else
            HideControlUndefinedIcon(TXT_SubZeroDensity)
        End If

        If Not CommonNumbers.ValueOK(TXT_Gravity.Text, 0, False,
                                CStr(Single.MaxValue), True, CommonNumbers.ValidationDataType.Float) Then
            ShowControlUndefinedIcon(TXT_Gravity,
                                         ArrowDirection.Right)
        Else
            HideControlUndefinedIcon(TXT_Gravity)
        End If

        ' When Turbulent is a valid integer, Laminar is checked with Turbulent's text as its upper
        ' bound. For example, with Turbulent at 4000, Laminar is judged against 4000 instead of
        ' Integer.MaxValue.
        If CommonNumbers.ValueOK(TXT_Turbulent.Text, 0, False, CStr(Integer.MaxValue), True,
                                CommonNumbers.ValidationDataType.Int) Then
            If Not CommonNumbers.ValueOK(TXT_Laminar.Text, 0, False,
                                        TXT_Turbulent.Text, False, CommonNumbers.ValidationDataType.Int) Then
                ShowControlUndefinedIcon(TXT_Laminar,
                                         ArrowDirection.Right)
            Else
                HideControlUndefinedIcon(TXT_Laminar)
            End If
            HideControlUndefinedIcon(TXT_Turbulent)
        Else
            ' When Turbulent is invalid, Laminar is checked only against Integer.MaxValue, and
            ' Turbulent is then marked as undefined.
            If Not CommonNumbers.ValueOK(TXT_Laminar.Text, 0, False, CStr(Integer.MaxValue), True,
                                    CommonNumbers.ValidationDataType.Int) Then
                ShowControlUndefinedIcon(TXT_Laminar,
                                         ArrowDirection.Right)
            Else
                HideControlUndefinedIcon(TXT_Laminar)
            End If
            ShowControlUndefinedIcon(TXT_Turbulent,
                                     ArrowDirection.Right)
        End If

    End Sub

#End Region

End Class
