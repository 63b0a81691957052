' Event handlers for a viscosity-model user control. They convert the rheology value when its
' units change, enable or disable the correction-factor box, and switch the fluid library when one
' of the library radio buttons is checked. Each library handler first resets the slurry frames and
' reruns the handler for the selected solid source. It then asks for confirmation if the project
' tree holds more than one fluid. If the user declines, RestorePreviousLibrary reselects the
' button recorded in LastDatabaseChoice. If the user accepts, the handler lays out the controls,
' clears the lists and stores the same library number in LastDatabaseChoice. The slurry resets run
' before the prompt, so they remain even when the user declines.
Option Compare Text

Imports CodeBase.Common_Mod
Imports CodeBase.CommonControls
Imports CodeBase.CommonFileFunctions
Imports CodeBase.CommonNumbers
Imports CodeBase.CommonStrings
Imports System.Xml.Linq

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Converts TXT_ViscModelValue_n when its unit selection changes. The combo's Tag holds the
    ''' units the text was last expressed in. For example, with Tag "Pa" and text 1000, picking
    ''' "kPa" calls ConvertPressure(1000, "Pa", "kPa") and writes the result back. The Tag then
    ''' becomes "kPa", so picking "Pa" again converts from "kPa". Only pressure conversion is
    ''' applied.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_n_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_n.SelectedIndexChanged
        Dim fValue As Single
        Dim DefaultUnits As String
        Dim fStrength As Single, bErr As Boolean, bWarning As Boolean
        ' The Bingham branch converts whenever the old units are known and some new unit text is
        ' selected. It does not check the value's sign.
        If FluidIsBingham() Then
            fValue = CSingle(TXT_ViscModelValue_n.Text, bErr, bWarning)
            DefaultUnits = CMB_ViscModelUnits_n.Tag
            ' And does not short-circuit in Visual Basic, so both conditions are always evaluated.
            If UnitsExist(DefaultUnits) And CMB_ViscModelUnits_n.Text.Length > 0 Then
                fStrength = ConvertPressure(fValue, DefaultUnits, CMB_ViscModelUnits_n.Text)
                TXT_ViscModelValue_n.Text = ToSTR(fStrength)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then
            ' This first parse is the value written back when no conversion takes place. For
            ' models outside the Case list, the text is only reformatted through ToSTR.
            fStrength = CSingle(TXT_ViscModelValue_n.Text, bWarning, bErr)
            Select Case CMB_ViscModel.SelectedItem.Value
                Case viscModelConsts.viscPowerLaw, viscModelConsts.viscBingham, viscModelConsts.viscHerschelBulkley
                    fValue = CSingle(TXT_ViscModelValue_n.Text, bWarning, bErr)
                    DefaultUnits = CMB_ViscModelUnits_n.Tag
                    ' Zero or negative values are left unconverted. Both the old and new unit
                    ' names must be recognised.
                    If UnitsExist(DefaultUnits) And (fValue > 0) And UnitsExist(CMB_ViscModelUnits_n.Text) Then
                        ' Power law and Herschel-Bulkley pass the unit checks but are not
                        ' converted here. Only Bingham values change.
                        If CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscBingham Then
                            fStrength = ConvertPressure(fValue, DefaultUnits, CMB_ViscModelUnits_n.Text)
                            TXT_ViscModelValue_n.Text = ToSTR(fStrength)
                        End If
                    End If
            End Select
            ' Runs for every rheological model, so after a Bingham conversion fStrength holds the
            ' converted value and rewriting it has no effect.
            TXT_ViscModelValue_n.Text = ToSTR(fStrength)
        End If
        ' The Tag is updated in every branch, including when nothing was converted. The next
        ' change therefore treats the current selection as the source units.
        CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text
    End Sub

    ''' <summary>
    ''' Checked is not tested, so this runs both when the option is checked and when it is
    ''' unchecked. In both cases it disables the correction box and empties it.
    ''' </summary>
    Private Sub OPT_CorrectionFactor_Automatic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_Automatic.CheckedChanged
        Dim BackgroundColor As Color
        BackgroundColor = TXT_Dryness.BackColor
        EnableTextBox(TXT_Correction, False)
        TXT_Correction.Text = ""
    End Sub

    ''' <summary>
    ''' Enables the correction box for user entry. Focus is requested only when the box can accept
    ''' it, meaning it is enabled and visible.
    ''' </summary>
    Private Sub OPT_CorrectionFactor_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_User.CheckedChanged
        Dim BackgroundColor As Color
        BackgroundColor = TXT_Dryness.BackColor
        EnableTextBox(TXT_Correction, True)
        With TXT_Correction
            If .Enabled And .Visible Then .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Switches to library 1. The same number is passed to LayoutControls and LoadFluidsIntoList
    ''' and stored in LastDatabaseChoice, where RestorePreviousLibrary maps it back to this button.
    ''' </summary>
    Private Sub OPT_Database_RENVEVIAStandard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_RENVEVIAStandard.CheckedChanged
        Dim reply As String
        Dim NewMessage As String
        Dim ButtonSet As MessageBoxButtons
        Dim IconType As MessageBoxIcon
        Dim UserInput As DialogResult
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim NewItem As System.Windows.Forms.ListViewItem
        Try
            ' CheckedChanged also fires on the button losing its check, so all work is limited to
            ' the button being selected.
            If OPT_Database_RENVEVIAStandard.Checked Then
                ' In Jalbelia slurry mode the liquor and solid groups are disabled and no-solids
                ' is forced. Its handler is called explicitly because assigning Checked raises
                ' CheckedChanged only when the value actually changes.
                If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                    EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                    OPT_SolidSource_NoSolids.Checked = True
                    Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                End If
                ' In advanced slurry mode the solid and slurry frames are re-enabled. The
                ' solid-source handler matching GetOption's index then reruns: 0 for no solids, 1
                ' for user, 2 for database. Any other index runs no handler.
                If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                    EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                    EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)
                    Select Case GetOption(FRM_SolidProps)
                        Case 0
                            Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                        Case 1
                            Call OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                        Case 2
                            Call OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                    End Select
                End If
                ' The prompt appears only when the tree holds more than one node, and never while
                ' LoadFlag is set during loading. The default button is Button2, which is No.
                If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                    reply = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                    ButtonSet = MessageBoxButtons.YesNo
                    IconType = MessageBoxIcon.Exclamation
                    UserInput = ShowMessage(reply, ButtonSet, IconType, Me, , MessageBoxDefaultButton.Button2)
                    ' Declining reselects the previous library and leaves before any list or layout
                    ' change.
                    If UserInput = System.Windows.Forms.DialogResult.No Then
                        Call RestorePreviousLibrary()
                        Exit Sub
                    End If
                End If
                ' Everything from here to the end of the block runs only after the user accepts or
                ' no prompt was needed. The available list and project tree are emptied, and the
                ' accuracy and mix-basis frames are hidden.
                LayoutControls(1)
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
                ' Fills the available-fluid list for library 1 after it has been cleared.
                Call LoadFluidsIntoList(1, LVW_AvailableFluids, True)
                EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
                EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)
                BTN_CreateMixture.Enabled = False
                FRM_ChempakPhase.Visible = False
                ' FindItemWithText returns the first item whose text begins with the given string.
                ' If there is no match, nothing is preselected.
                NewItem = LVW_AvailableFluids.FindItemWithText("Water (liquid)")
                If NewItem Is Nothing = False Then
                    NewItem.Selected = True
                    NewItem.EnsureVisible()
                End If
                ' Recorded last, so a declined prompt or an exception earlier in the block leaves
                ' the previous library number in place for RestorePreviousLibrary.
                LastDatabaseChoice = 1
            End If
        Catch Ex As Exception
            ' Any exception is reported to the user and not rethrown. Controls changed before the
            ' failure stay as they are.
            Call ShowMessage(Ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to library 4. It follows the same reset and confirmation sequence as library 1 but
    ''' loads no list. Instead it places a single fixed fluid straight into the project tree.
    ''' </summary>
    Private Sub OPT_Database_ASMESteam_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_ASMESteam.CheckedChanged
        Dim reply As String
        Dim NewMessage As String
        Dim ButtonSet As MessageBoxButtons
        Dim IconType As MessageBoxIcon
        Dim UserInput As DialogResult
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim NewItem As System.Windows.Forms.ListViewItem
        Try
            If OPT_Database_ASMESteam.Checked Then
                If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                    EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                    OPT_SolidSource_NoSolids.Checked = True
                    Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                End If
                If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                    EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                    EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)
                    Select Case GetOption(FRM_SolidProps)
                        Case 0
                            Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                        Case 1
                            Call OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                        Case 2
                            Call OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                    End Select
                End If
                If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                    reply = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                    ButtonSet = MessageBoxButtons.YesNo
                    IconType = MessageBoxIcon.Exclamation
                    UserInput = ShowMessage(reply, ButtonSet, IconType, Me, , MessageBoxDefaultButton.Button2)
                    If UserInput = System.Windows.Forms.DialogResult.No Then
                        Call RestorePreviousLibrary()
                        Exit Sub
                    End If
                End If
                ' From here on, nothing runs if the prompt was declined.
                LayoutControls(4)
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
                TVW_ProjectFluids.Nodes.Clear()
                ' The fixed fluid node is added to the emptied tree. Its text then becomes the
                ' alias through AddNewAlias, so no fluid choice is needed from the user.
                NewNode = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "ASME '97 Water")
                Call AddNewAlias((NewNode.Text))
                NewNode = Nothing
                ' Control states and the independent-variable setup are refreshed after the node
                ' exists, because they follow what the tree now holds. Focus then moves to the
                ' pressure box when it can accept it.
                ArrangeControlStates()
                SetupIndependentType()
                With TXT_Pressure
                    If .Visible And .Enabled Then .Focus()
                End With
                ' Stored only after the switch completes, matching the number passed to
                ' LayoutControls.
                LastDatabaseChoice = 4
            End If

        Catch Ex As Exception
            Call ShowMessage(Ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to library 5. Unlike the other library handlers, it does no slurry reset and no
    ''' solid-source rerun before prompting.
    ''' </summary>
    Private Sub OPT_Database_BayerLiquor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_BayerLiquor.CheckedChanged
        Dim reply As String
        Dim NewMessage As String
        Dim ButtonSet As MessageBoxButtons
        Dim IconType As MessageBoxIcon
        Dim UserInput As DialogResult
        Dim NewItem As System.Windows.Forms.ListViewItem
        Dim NewNode As System.Windows.Forms.TreeNode
        Try
            If OPT_Database_BayerLiquor.Checked Then
                ' A declined prompt exits before any layout or list change, leaving the previous
                ' library's state intact.
                If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                    reply = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                    ButtonSet = MessageBoxButtons.YesNo
                    IconType = MessageBoxIcon.Exclamation
                    UserInput = ShowMessage(reply, ButtonSet, IconType, Me, , MessageBoxDefaultButton.Button2)
                    If UserInput = System.Windows.Forms.DialogResult.No Then
                        Call RestorePreviousLibrary()
                        Exit Sub
                    End If
                End If
                ' The available list and tree are cleared, and the mix-basis and accuracy frames
                ' are hidden. Nothing is loaded into the list here.
                LayoutControls(5)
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
                ' Recorded only after the switch completes, so RestorePreviousLibrary can map 5
                ' back to this button.
                LastDatabaseChoice = 5
            End If
        Catch Ex As Exception
            Call ShowMessage(Ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the Chempak library. In advanced slurry mode it reruns the solid-source
    ''' handlers, as the other libraries do.
    ''' </summary>
    Private Sub OPT_Database_Chempak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_Chempak.CheckedChanged
        Dim reply As String
        Dim NewMessage As String
        Dim ButtonSet As MessageBoxButtons
        Dim IconType As MessageBoxIcon
        Dim UserInput As DialogResult
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim NewItem As System.Windows.Forms.ListViewItem
        Try
            If OPT_Database_Chempak.Checked Then
                If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                    EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                    OPT_SolidSource_NoSolids.Checked = True
                    Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                End If
                If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                    EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                    EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)
                    Select Case GetOption(FRM_SolidProps)
                        Case 0
                            Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                        Case 1
                            Call OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                        Case 2
                            Call OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())

                    End Select
                End If
                ' The prompt runs after the slurry resets above, so those resets remain even if
                ' the user declines.
                If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                    reply = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                    ButtonSet = MessageBoxButtons.YesNo
                    IconType = MessageBoxIcon.Exclamation
                    UserInput = ShowMessage(reply, ButtonSet, IconType, Me, , MessageBoxDefaultButton.Button2)
                    If UserInput = System.Windows.Forms.DialogResult.No Then
                        Call RestorePreviousLibrary()
                        Exit Sub
                    End If
                End If
                ' Library 2 is the only one shown here that makes the mixture editor button
                ' visible, although it starts disabled.
                LayoutControls(2)
                BTN_EditMixture.Enabled = False
                BTN_EditMixture.Visible = True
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
                ' The mix-fraction frame is moved to a left position of 165. Both it and the
                ' accuracy frame are shown and enabled, whereas libraries 1, 4 and 5 hide them.
                FRM_MixFractionBasis.Left = 165
                FRM_PropertyAccuracy.Visible = True
                FRM_PropertyAccuracy.Enabled = True
                FRM_MixFractionBasis.Visible = True
                FRM_MixFractionBasis.Enabled = True
                ' Recorded only after the switch completes, matching the number passed to
                ' LayoutControls.
                LastDatabaseChoice = 2
            End If
        Catch Ex As Exception
            Call ShowMessage(Ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reselects the library recorded in LastDatabaseChoice without running the library handlers,
    ''' so the current lists and layout stay as they are.
    ''' </summary>
    Private Sub RestorePreviousLibrary()
        ' Every library button's handler is detached. Setting Checked below would otherwise start
        ' a full library switch and could prompt again.
        RemoveHandler OPT_Database_RENVEVIAStandard.CheckedChanged, AddressOf OPT_Database_RENVEVIAStandard_CheckedChanged
        RemoveHandler OPT_Database_Chempak.CheckedChanged, AddressOf OPT_Database_Chempak_CheckedChanged
        RemoveHandler OPT_Database_ASMESteam.CheckedChanged, AddressOf OPT_Database_ASMESteam_CheckedChanged
        RemoveHandler OPT_Database_BayerLiquor.CheckedChanged, AddressOf OPT_Database_BayerLiquor_CheckedChanged
        RemoveHandler OPT_Database_RefProp.CheckedChanged, AddressOf OPT_Database_RefProp_CheckedChanged
        ' The Finally block reattaches all handlers even if setting Checked or Focus throws.
        Try
            Dim LastOption As System.Windows.Forms.RadioButton = Nothing
            ' Maps the stored number back to its button using the RefProp list value and the
            ' numbers 1, 2, 4 and 5, which are the values the handlers store. Any other value
            ' leaves the selection unchanged.
            Select Case LastDatabaseChoice
                Case LookupListEnum.LookupList_RefProp : LastOption = OPT_Database_RefProp
                Case 1 : LastOption = OPT_Database_RENVEVIAStandard
                Case 2 : LastOption = OPT_Database_Chempak
                Case 4 : LastOption = OPT_Database_ASMESteam
                Case 5 : LastOption = OPT_Database_BayerLiquor
            End Select
            ' Focus is requested only when the restored button is enabled and visible.
            If LastOption IsNot Nothing Then
                LastOption.Checked = True
                If LastOption.Enabled And LastOption.Visible Then LastOption.Focus()
            End If
        Finally
            AddHandler OPT_Database_RENVEVIAStandard.CheckedChanged, AddressOf OPT_Database_RENVEVIAStandard_CheckedChanged
            AddHandler OPT_Database_Chempak.CheckedChanged, AddressOf OPT_Database_Chempak_CheckedChanged
            AddHandler OPT_Database_ASMESteam.CheckedChanged, AddressOf OPT_Database_ASMESteam_CheckedChanged
            AddHandler OPT_Database_BayerLiquor.CheckedChanged, AddressOf OPT_Database_BayerLiquor_CheckedChanged
            AddHandler OPT_Database_RefProp.CheckedChanged, AddressOf OPT_Database_RefProp_CheckedChanged
        End Try
    End Sub

    Private Sub OPT_Database_ChempakMixture_CheckedChanged_DEAD(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
