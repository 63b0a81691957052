' Reacts to the user choosing a property library on the slurry definition control. Each library
' option handler goes on only when its option has just become checked and no restore is under way.
' Most handlers then adjust the solids frames for Jalbelia or advanced-slurry mode. Every handler
' asks before discarding a fluid mixture, then clears the fluid lists and sets up controls for its
' library. The code passed to LayoutControls is also stored in LastDatabaseChoice once setup
' finishes; if the user declines, RestoreLastDatabaseOption re-checks the option for that stored
' code while mblnRestoringLibrary is set, so the handlers that triggers return at their first
' guard.
Imports DevExpress.XtraEditors

Imports System.Math


Imports C1.Win.C1Report
Imports C1.C1Excel

Imports CodeBase.ComponentData
Imports CodeBase.DEHXData

Imports CodeBase.FlashAlgorithms
Imports CodeBase.DEHXAlgorithms

Imports EPDB = EngineeringPropertiesDB


Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Library code 1 fills the available list with that library's fluids and preselects water,
    ''' leaving the project tree empty so the user picks fluids from the list.
    ''' </summary>
    Private Sub OPT_Database_RENVEVIAStandard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_RENVEVIAStandard.CheckedChanged

        Try

            Dim msg As String
            Dim answer As DialogResult
            Dim node As TreeNode
            Dim item As ListViewItem

            ' A radio group raises CheckedChanged on the option losing the check as well as on the
            ' one gaining it, so only the newly checked option carries on here.
            If Not OPT_Database_RENVEVIAStandard.Checked Or mblnRestoringLibrary Then Exit Sub

            ' In Jalbelia slurry mode, and not while loading, switching library drops the Bayer
            ' liquor and solids setup. Calling the No Solids handler directly applies its effects
            ' even when that option was already checked and no event fires.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And LoadFlag = False Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If


            ' Advanced slurry re-enables both frames and replays the handler for the current solid
            ' source (0 none, 1 user, 2 database), so dependent controls follow that choice; any
            ' other returned value runs no handler. These steps come before the confirmation
            ' below, so they stay applied if the user declines.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)

                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
                    Case 1
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs)
                    Case 2
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs)
                End Select

            End If

            ' The prompt appears only with more than one root node and outside loading. For
            ' example, a lone 'User Specified' node (count 1) is replaced silently, while two
            ' fluids (count 2) prompt. Button2 makes No the default answer.
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                answer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)

                ' Declining reselects the option that was active before. LastDatabaseChoice keeps
                ' its old value because the method exits before it is set.
                If answer = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' The layout code matches the value stored in LastDatabaseChoice at the end of this
            ' handler.
            LayoutControls(1)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'clear alias textbox
            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True

            'clear listview of available fluids
            LVW_AvailableFluids.Items.Clear()

            'clear tree view of selected fluids
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            DisablePropertyDataFields()
            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)

            LoadFluidsIntoList(1, LVW_AvailableFluids, True)

            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)

            BTN_CreateMixture.Enabled = False

            FRM_ChempakPhase.Visible = False

            ' FindItemWithText returns the first item whose text begins with this string, or
            ' Nothing when none does. Selecting it and scrolling to it makes water the default
            ' pick.
            item = LVW_AvailableFluids.FindItemWithText("Water (liquid)")

            If Not item Is Nothing Then
                item.Selected = True
                item.EnsureVisible()
            End If

            ' This is set only after every earlier step succeeded. An exception jumps to the Catch
            ' and leaves the previous code in place for RestoreLastDatabaseOption.
            LastDatabaseChoice = 1

            ' Runs last so validation sees the final control states.
            ValidateControlInputs()

        Catch ex As Exception
            ' The error is reported, not rethrown, so the control keeps whatever was configured up
            ' to the failing step.
            ShowMessage(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Library code 4 has one fixed fluid. Instead of filling the available list, it places a
    ''' single 'ASME '97 Water' node in the project tree.
    ''' </summary>
    Private Sub OPT_Database_ASMESteam_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_ASMESteam.CheckedChanged
        Try

            Dim msg As String
            Dim answer As DialogResult
            Dim node As TreeNode
            Dim item As ListViewItem

            If Not OPT_Database_ASMESteam.Checked Or mblnRestoringLibrary Then Exit Sub

            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And LoadFlag = False Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If


            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)

                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
                    Case 1
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs)
                    Case 2
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs)
                End Select

            End If

            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"

                answer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)

                If answer = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If


            LayoutControls(4)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False

            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'clear alias textbox
            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True

            'clear listview of available fluids
            LVW_AvailableFluids.Items.Clear()

            'clear tree view of selected fluids
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            DisablePropertyDataFields()
            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)

            FRM_ChempakPhase.Visible = False

            TVW_ProjectFluids.Nodes.Clear()
            ' A single root node keeps Nodes.Count at 1, so a later library switch goes ahead
            ' without the prompt.
            node = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "ASME '97 Water", -1, Nothing)
            ' The extra parentheses pass node.Text by value, so AddNewAlias cannot change the
            ' node's text through a ByRef parameter.
            AddNewAlias((node.Text))
            node = Nothing

            ArrangeControlStates()

            SetupIndependentType()
            ' Focus returns False and moves nothing for a hidden or disabled box, so the guard
            ' only skips a pointless call.
            With TXT_Pressure
                If .Visible And .Enabled Then .Focus()
            End With

            ' This is stored after the tree node and independent type are set up, so a failure
            ' before this point keeps the previous code.
            LastDatabaseChoice = 4

            ValidateControlInputs()

        Catch ex As Exception
            ShowMessage(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Library code 5 clears both fluid lists and loads nothing into either.
    ''' </summary>
    Private Sub OPT_Database_BayerLiquor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_BayerLiquor.CheckedChanged
        Try

            Dim msg As String
            Dim answer As DialogResult
            Dim node As TreeNode
            Dim item As ListViewItem

            ' This handler has no Jalbelia or advanced-slurry step and loads no fluids, so the
            ' available list stays empty after it is cleared.
            If OPT_Database_BayerLiquor.Checked = False Or mblnRestoringLibrary Then Exit Sub


            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                answer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)

                If answer = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            LayoutControls(5)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False

            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'clear alias textbox
            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True

            'clear listview of available fluids
            LVW_AvailableFluids.Items.Clear()

            'clear tree view of selected fluids
            TVW_ProjectFluids.Nodes.Clear()

            ' Unlike the other handlers, this one leaves the property data fields, FRM_Constant
            ' and FRM_ChempakPhase as they were.
            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            LastDatabaseChoice = 5

            ValidateControlInputs()

        Catch ex As Exception
            ShowMessage(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Library code 2 is the only handler that shows and enables the property-accuracy and
    ''' mix-fraction frames. It also makes Edit Mixture visible, though still disabled until a
    ''' mixture exists to edit.
    ''' </summary>
    Private Sub OPT_Database_Chempak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_Chempak.CheckedChanged
        Try

            Dim msg As String
            Dim answer As DialogResult
            Dim node As TreeNode
            Dim item As ListViewItem

            If OPT_Database_Chempak.Checked = False Or mblnRestoringLibrary Then Exit Sub

            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And LoadFlag = False Then

                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)

                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
                    Case 1
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs)
                    Case 2
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs)
                End Select

            End If

            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                answer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)

                If answer = Windows.Forms.DialogResult.No Then
                    ' Declining reselects the previous library, leaves the mixture in the tree and
                    ' exits.
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' The tree and the available list are cleared below but not refilled here.
            LayoutControls(2)

            BTN_EditMixture.Enabled = False
            BTN_EditMixture.Visible = True
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False

            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'clear alias textbox
            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True

            'clear listview of available fluids
            LVW_AvailableFluids.Items.Clear()

            'clear tree view of selected fluids
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            ' The frame is given a fixed left of 165 pixels before it is shown.
            FRM_MixFractionBasis.Left = 165
            FRM_PropertyAccuracy.Visible = True
            FRM_PropertyAccuracy.Enabled = True

            FRM_MixFractionBasis.Visible = True
            FRM_MixFractionBasis.Enabled = True

            LastDatabaseChoice = 2

            ValidateControlInputs()

        Catch ex As Exception
            ShowMessage(ex, Me)
        End Try

    End Sub

    Private Sub OPT_Database_ChempakMixture_CheckedChanged_DEAD(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Library code 0 lets the user type constant properties. It enables the density, viscosity,
    ''' vapour pressure and bulk modulus entries and their unit lists, and adds one 'User Specified'
    ''' node.
    ''' </summary>
    Private Sub OPT_Database_Unspecified_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_Unspecified.CheckedChanged

        Try
            Dim msg As String
            Dim answer As DialogResult
            Dim oTN As TreeNode
            Dim strUnit As String
            Dim strUnitC As String
            Dim strUnitV As String
            Dim oItem As ListViewItem
            Dim iRet As Boolean
            Dim ExistingColor As Color
            Dim ChangeColor As Color

            If OPT_Database_Unspecified.Checked = False Or mblnRestoringLibrary Then Exit Sub

            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And LoadFlag = False Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)

                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
                    Case 1
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs)
                    Case 2
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs)
                End Select

            End If

            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                answer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)

                If answer = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            LayoutControls(0)

            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False

            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'clear alias textbox
            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True

            'clear listview of available fluids
            LVW_AvailableFluids.Items.Clear()

            'clear tree view of selected fluids
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            ' Density, viscosity and bulk modulus get the same back color as TXT_AmbientPressure;
            ' TXT_VaporPressure is not recolored.
            ExistingColor = TXT_AmbientPressure.BackColor

            ChangeColor = ExistingColor

            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            ' The four entries are enabled after DisablePropertyDataFields, so they end up
            ' editable whatever that call turned off.
            EnableControlsInContainer(Nothing, FRM_Constant, True, False, True)
            DisablePropertyDataFields()
            EnableTextBox(TXT_Density, True, False, False)
            EnableTextBox(TXT_Viscosity, True, False, False)
            EnableTextBox(TXT_VaporPressure, True, False, False)

            TXT_Density.BackColor = ChangeColor
            TXT_Viscosity.BackColor = ChangeColor

            CMB_DensityUnits.Enabled = True
            CMB_ViscosityUnits.Enabled = True
            CMB_VaporPressureUnits.Enabled = True
            EnableTextBox(TXT_BulkModulus, True, False, False)
            TXT_BulkModulus.BackColor = ChangeColor
            CMB_BulkModulusUnits.Enabled = True

            LoadFluidsIntoList(0, LVW_AvailableFluids, True)

            ' A single root node keeps the count at 1, so switching away from this library later
            ' does not prompt.
            oTN = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "User Specified", -1, Nothing)

            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)

            ' Each unit list is reloaded while keeping its prior choice: the shown text is saved,
            ' the list refilled, then the trimmed text reselected. For example, a box showing
            ' 'kg/m3 ' reselects 'kg/m3'. strUnit is reused for vapour pressure once density is
            ' done, and the Boolean results are not checked.
            strUnit = (CMB_DensityUnits.Text)
            Load_Density_Units(CMB_DensityUnits)
            iRet = Change_ComboBox_ListIndex(CMB_DensityUnits, strUnit.Trim, False, False, False)
            strUnitC = (CMB_ViscosityUnits.Text)
            Load_Viscosity_Units(CMB_ViscosityUnits)
            iRet = Change_ComboBox_ListIndex(CMB_ViscosityUnits, strUnitC.Trim, False, False, False)
            strUnitV = (CMB_BulkModulusUnits.Text)
            Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
            iRet = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, strUnitV.Trim, False, False, False)
            strUnit = (CMB_VaporPressureUnits.Text)
            Load_Pressure_Units(CMB_VaporPressureUnits)
            iRet = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, strUnit.Trim, False, False, False)

            SystemData.HeatXferAvailable = 0
            OPT_PropertyVariation_Constant.Checked = True

            BTN_CreateMixture.Enabled = False

            ' The alias is registered under the node's text. The Tag holds that same key so
            ' GetAliasName can return the display alias for the text box.
            AddNewAlias("User Specified")
            TXT_Alias.Tag = "User Specified"
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))

            FRM_ChempakPhase.Visible = False

            ' In advanced slurry this reverses the enabling done near the top. No Solids is
            ' forced, and the handler ends with the solids, slurry and WASP frames disabled.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)

                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, False, False, False)

                EnableControlsInContainer(Nothing, FRM_WaspSettings, False, False, False)

            End If


            With TXT_Density
                If .Enabled And .Visible Then .Focus()
            End With

            LastDatabaseChoice = 0

            ValidateControlInputs()

        Catch ex As Exception
            ShowMessage(ex, Me)
        End Try

    End Sub

    ' Re-checks the option of the last applied library without running its handler.
    Private Sub RestoreLastDatabaseOption()
        ' The flag is set before any Checked change. Checking the old option fires its handler,
        ' and unchecking the current one fires this one's; both exit at the mblnRestoringLibrary
        ' guard, so nothing is cleared or reloaded. Finally resets the flag even if an exception
        ' escapes.
        mblnRestoringLibrary = True
        Try
            ' A code with no case here, such as 3, matches nothing and leaves the current option
            ' checked.
            Select Case LastDatabaseChoice
                Case 0 : OPT_Database_Unspecified.Checked = True
                Case 1 : OPT_Database_RENVEVIAStandard.Checked = True
                Case 2 : OPT_Database_Chempak.Checked = True
                Case 4 : OPT_Database_ASMESteam.Checked = True
                Case 5 : OPT_Database_BayerLiquor.Checked = True
                Case 6 : OPT_Database_RefProp.Checked = True
            End Select
        Finally
            mblnRestoringLibrary = False
        End Try
    End Sub

End Class
