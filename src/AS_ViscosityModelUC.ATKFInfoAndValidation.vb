' Moves non-Newtonian loss-correction settings between ComponentData.SystemData and the form's
' option buttons and checkboxes, works out which fluid database the form selects, and validates
' viscosity-model entries as they are edited. LoadATKFInfo fills the controls from SystemData, and
' TransferATKFInfo writes them back only when the form is used for system properties; the two must
' use the same bit positions and enum mapping. Two setup routines cut the control down to a single
' tab for use inside the analysis setup form. Info buttons show explanatory text along with a help
' identifier.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so the designer can wire handlers to it; GetFluidTypeFromForm tests it
    ''' before any other database option, so it wins if several report Checked.
    ''' </summary>
    Public WithEvents OPT_Database_AFTStandard As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Values start at 0, so formmodeNormal is the default for an unset variable of this type.
    ''' </summary>
    Private Enum formmodeEnum
        formmodeNormal = 0      'Default
        formmodeSimpleSlurry
        formmodeAdvancedSlurry
    End Enum

    ''' <summary>
    ''' Values start at 1, so an unset usage (0) matches none of these, and TransferATKFInfo then
    ''' writes nothing.
    ''' </summary>
    Private Enum formusageEnum
        formusageSystemProperties = 1
        formusagePipeProperties
        formusageGroupProperties
    End Enum

    ''' <summary>
    ''' Reverse of TransferATKFInfo: each SystemData setting is mapped onto its control, and any
    ''' method other than pipe-friction or ATKF shows as None.
    ''' </summary>
    Private Sub LoadATKFInfo()
        With ComponentData.SystemData

            'Load transverse ATKF Method, Jct/Pipe, etc.
            If .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction Then
                OPT_Fittings_FrictionRatio.Checked = True
            ElseIf .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF Then
                OPT_Fittings_EqLen.Checked = True
            Else
                OPT_Fittings_None.Checked = True
            End If

            ' Bits 1 to 4 of KCorrectForNonnewtonian drive the pipe, K, special and polynomial
            ' checkboxes; TransferATKFInfo writes them back at the same positions, so a change to
            ' the order here must be made there too.
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = GetBit(1, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = GetBit(2, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = GetBit(3, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = GetBit(4, .KCorrectForNonnewtonian)

            'load K non-Newt corrections
            SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)

            'Check for use of friction factor methods for fittings effects in transition and turbulent zones (ATKF)
            If .UseATKFInTurbulent Then CHK_ATKFInTurbulent.Checked = True Else _
             CHK_ATKFInTurbulent.Checked = False

            'Check the original vs improved ATKF method selection
            If .ATKFMethod = ComponentData.ATKFMethodEnum.atkfOriginal Then CHK_ATKFImproved.Checked = False Else _
             CHK_ATKFImproved.Checked = True
        End With

    End Sub

    ''' <summary>
    ''' Writes the control states back into SystemData, but only when the control is showing system
    ''' properties; for pipe or group usage, SystemData is left untouched.
    ''' </summary>
    Private Sub TransferATKFInfo()
        With ComponentData.SystemData

            If mvarFormUsageType = formusageEnum.formusageSystemProperties Then

                ' The flags word starts from zero before bits 1 to 4 are written from the
                ' checkboxes below.
                .KCorrectForNonnewtonian = 0

                'Load transverse ATKF Method, Jct/Pipe, etc

                If OPT_Fittings_FrictionRatio.Checked Then
                    .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction
                ElseIf OPT_Fittings_EqLen.Checked Then
                    .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF
                Else
                    ' The None option leaves KCorrectForNonnewtonianMethod at whatever value it
                    ' already had and clears the applied flag instead.
                    ComponentData.SystemData.KCorrectForNonnewtonianApplied = False
                End If

                ' At complexity level 100 or higher the applied flag is cleared whatever option
                ' was chosen; below 100 it keeps the value set above.
                If Not (GlobalDeclarations.ComplexityLevel < 100) Then
                    ComponentData.SystemData.KCorrectForNonnewtonianApplied = False
                End If

                ' Each checkbox state is turned into an integer and stored in its bit, e.g. a
                ' checked JctK box puts its state into bit 2.
                PutBit(CInteger(CStr(CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState)), 1, .KCorrectForNonnewtonian)
                PutBit(CInteger(CStr(CHK_NonNewtonianCorrectionToLosses_JctK.CheckState)), 2, .KCorrectForNonnewtonian)
                PutBit(CInteger(CStr(CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState)), 3, .KCorrectForNonnewtonian)
                PutBit(CInteger(CStr(CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState)), 4, .KCorrectForNonnewtonian)

                'load K non-Newt corrections
                .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()

                'Check for use of friction factor methods for fittings effects in transition and turbulent zones (ATKF)

                .UseATKFInTurbulent = False
                ' The turbulent flag was reset to False just above, so it can only end up True
                ' when the stored method is ATKF and the box is ticked; with pipe-friction it
                ' stays False even if ticked.
                If .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF Then
                    If CHK_ATKFInTurbulent.Checked Then .UseATKFInTurbulent = True
                End If

                If CHK_ATKFImproved.Checked Then
                    .ATKFMethod = ComponentData.ATKFMethodEnum.atkfImproved
                Else
                    .ATKFMethod = ComponentData.ATKFMethodEnum.atkfOriginal
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns a FluidDatabases constant for the checked database option, or 0 if none is checked.
    ''' The Chempak and RefProp options switch to their project variants only when the project tree
    ''' has exactly one root that has children. For example, with Chempak checked and one root
    ''' holding three fluids, the result is projectDB; if that root is empty, it is chempakDB.
    ''' </summary>
    Private Function GetFluidTypeFromForm() As Integer

        If OPT_Database_AFTStandard.Checked Then
            Return ComponentData.FluidData.FluidDatabases.primaryDB
        ElseIf OPT_Database_Chempak.Checked Then
            'project fluid
            If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes(0).Nodes.Count > 0 Then
                Return ComponentData.FluidData.FluidDatabases.projectDB
            Else
                Return ComponentData.FluidData.FluidDatabases.chempakDB
            End If
        ElseIf OPT_Database_ASMESteam.Checked Then
            Return ComponentData.FluidData.FluidDatabases.steamtableDB
        ElseIf OPT_Database_RefProp.Checked Then
            If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes(0).Nodes.Count > 0 Then
                Return ComponentData.FluidData.FluidDatabases.projectREFPROPDB
            Else
                Return ComponentData.FluidData.FluidDatabases.refPropDB
            End If
        ElseIf OPT_Database_BayerLiquor.Checked Then
            Return ComponentData.FluidData.FluidDatabases.bayerLiquor
        Else
            Return 0
        End If
    End Function

    Private Sub LVW_AvailableFluids_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles LVW_AvailableFluids.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows only the fluid data tab and hides OK and Cancel. The tab is selected before the other
    ''' tabs are hidden.
    ''' </summary>
    Friend Sub SetupFluidForAnalysisSetupForm()
        SSTab.SelectedTab = SSTab_FluidData

        SSTab_FluidData.TabVisible = True
        SSTab_SystemData.TabVisible = False
        SSTab_ViscosityModel.TabVisible = False

        BTN_OK.Visible = False
        BTN_Cancel.Visible = False

    End Sub

    ''' <summary>
    ''' Shows only the system data tab. Same-as-parent takes the left position of the hidden Edit
    ''' Fluids button, and the buttons are lined up in a row 10 pixels below the tab strip.
    ''' </summary>
    Friend Sub SetupEnvironmentalPropertiesForAnalysisSetupForm()
        SSTab.SelectedTab = SSTab_SystemData

        SSTab_FluidData.TabVisible = False
        SSTab_SystemData.TabVisible = True
        SSTab_ViscosityModel.TabVisible = False
        BTN_EditFluids.Visible = False
        BTN_SameAsParent.Left = BTN_EditFluids.Left

        BTN_Cancel.Visible = False
        BTN_OK.Visible = False

        ' OK stays hidden, but its position still anchors the row: Help sits 10 pixels to its
        ' right and Same-as-parent shares its Top.
        BTN_OK.Top = SSTab.Bottom + 10
        BTN_OK.Left = 245

        BTN_Help.Top = BTN_OK.Top
        BTN_Help.Left = BTN_OK.Left + BTN_OK.Width + 10

        BTN_SameAsParent.Top = BTN_OK.Top

    End Sub

    ''' <summary>
    ''' Runs after every edit to any listed field or option and re-evaluates the fields for the
    ''' currently selected model, showing or hiding each field's undefined icon. Models not listed
    ''' below leave every icon as it is.
    ''' </summary>
    Private Sub ValidateControlInputs(ByVal Sender As Object, ByVal EventArg As System.EventArgs) _
        Handles TXT_Dryness.TextChanged, OPT_CorrectionFactor_User.CheckedChanged, TXT_Correction.TextChanged,
            TXT_ViscModelValue_K.TextChanged, TXT_ViscModelValue_n.TextChanged, TXT_ViscModelValue_HB.TextChanged,
            OPT_NSLConstantCalculation_User.CheckedChanged, CMB_ViscModel.SelectedIndexChanged

        With CMB_ViscModel
            Select Case .SelectedValue
                Case GlobalDeclarations.viscModelConsts.viscDuffy
                    ' Nested single-line If: with the user correction option chosen, the factor is
                    ' checked against 0 to Single.MaxValue; otherwise its icon is always hidden,
                    ' since the value is not used.
                    If OPT_CorrectionFactor_User.Checked Then If Not ValueOK(TXT_Correction.Text, 0, False, Single.MaxValue) Then _
                        ShowControlUndefinedIcon(TXT_Correction) Else HideControlUndefinedIcon(TXT_Correction) _
                        Else HideControlUndefinedIcon(TXT_Correction)

                    ' Dryness is checked against a range of 0 to 100.
                    If Not ValueOK(TXT_Dryness.Text, 0, False, 100) Then ShowControlUndefinedIcon(TXT_Dryness) Else _
                        HideControlUndefinedIcon(TXT_Dryness)

                Case GlobalDeclarations.viscModelConsts.viscBH
                    If Not ValueOK(TXT_Dryness.Text, 0, False, 100) Then ShowControlUndefinedIcon(TXT_Dryness) Else _
                        HideControlUndefinedIcon(TXT_Dryness)

                Case GlobalDeclarations.viscModelConsts.viscPowerLaw, GlobalDeclarations.viscModelConsts.viscBingham
                    ' K and n are only required when the user enters the constants themselves;
                    ' otherwise both icons are cleared, so icons from an earlier entry do not
                    ' linger.
                    If OPT_NSLConstantCalculation_User.Checked Then
                        If Not ValueOK(TXT_ViscModelValue_K.Text, 0, False, Single.MaxValue) Then _
                             ShowControlUndefinedIcon(TXT_ViscModelValue_K) Else _
                             HideControlUndefinedIcon(TXT_ViscModelValue_K)

                        If Not ValueOK(TXT_ViscModelValue_n.Text, 0, False, Single.MaxValue) Then _
                             ShowControlUndefinedIcon(TXT_ViscModelValue_n) Else _
                             HideControlUndefinedIcon(TXT_ViscModelValue_n)

                    Else
                        HideControlUndefinedIcon(TXT_ViscModelValue_K)
                        HideControlUndefinedIcon(TXT_ViscModelValue_n)

                    End If

                ' Same as the power law and Bingham case, with the yield stress field added as a
                ' third required value.
                Case GlobalDeclarations.viscModelConsts.viscHerschelBulkley
                    If OPT_NSLConstantCalculation_User.Checked Then
                        If Not ValueOK(TXT_ViscModelValue_K.Text, 0, False, Single.MaxValue) Then _
                             ShowControlUndefinedIcon(TXT_ViscModelValue_K) _
                        Else _
                             HideControlUndefinedIcon(TXT_ViscModelValue_K)

                        If Not ValueOK(TXT_ViscModelValue_n.Text, 0, False, Single.MaxValue) Then _
                             ShowControlUndefinedIcon(TXT_ViscModelValue_n) _
                            Else _
                             HideControlUndefinedIcon(TXT_ViscModelValue_n)

                        If Not ValueOK(TXT_ViscModelValue_HB.Text, 0, False, Single.MaxValue) Then _
                             ShowControlUndefinedIcon(TXT_ViscModelValue_HB) _
                        Else _
                             HideControlUndefinedIcon(TXT_ViscModelValue_HB)

                    Else
                        HideControlUndefinedIcon(TXT_ViscModelValue_K)
                        HideControlUndefinedIcon(TXT_ViscModelValue_n)
                        HideControlUndefinedIcon(TXT_ViscModelValue_HB)
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' The combo's Tag holds the units that were selected before this change, so the displayed
    ''' yield stress can be converted from the old units to the new ones rather than reinterpreted.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_HB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CMB_ViscModelUnits_HB.SelectedIndexChanged

        Dim dblDefaultPoint As Single
        Dim dblSourceValueConverted As Single
        Dim strSourceUnits As String

        If OPT_NSLConstantCalculation_Rheological.Checked Then

            dblDefaultPoint = CSingle(TXT_ViscModelValue_HB.Text)
            strSourceUnits = CStr(CMB_ViscModelUnits_HB.Tag)

            ' Conversion needs both unit names to be known and a positive value; a value of zero
            ' or less is left unconverted.
            If UnitsExist(strSourceUnits) And dblDefaultPoint > 0 And UnitsExist(CMB_ViscModelUnits_HB.Text) Then
                If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscHerschelBulkley Then
                    ' For example, a value of 10 with the old units in Tag becomes
                    ' ConvertPressure(10, old, new) in the new units.
                    dblSourceValueConverted = ConvertPressure(dblDefaultPoint, strSourceUnits, _
                      CMB_ViscModelUnits_HB.Text)
                    TXT_ViscModelValue_HB.Text = ToSTR(dblSourceValueConverted)
                End If
            End If
        End If

        ' Updated on every change, even when nothing was converted, so the next change converts
        ' from the units now shown.
        CMB_ViscModelUnits_HB.Tag = CMB_ViscModelUnits_HB.Text
    End Sub

    ''' <summary>
    ''' Chooses the text and help identifier by the selected model; any model not matched gets
    ''' general text covering all the constants and identifier 146.
    ''' </summary>
    Private Sub BTN_ViscosityModelInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BTN_ViscosityModelInfo.Click

        Dim strInfo As String
        Dim lngRTN As Integer
        Dim selItem As Object

        selItem = CMB_ViscModel.SelectedItem.value

        If selItem = GlobalDeclarations.viscModelConsts.viscPowerLaw Then
            strInfo =
                "Power Law fluids are characterized by two constants, K and n." & vbCrLf & vbCrLf &
                "The constant K, sometimes referred to as the consistency coefficient, nominally has units of dynamic viscosity. Some sources use alternate variables such as m to represent the consistency coefficient." & vbCrLf & vbCrLf &
                "The constant n, sometimes referred to as the flow behavior index, is unitless."

            lngRTN = 240

        ElseIf selItem = GlobalDeclarations.viscModelConsts.viscBingham Then
            strInfo =
                "The Bingham Plastic model is characterized by two constants, the yield stress and coefficient of rigidity." & vbCrLf & vbCrLf &
                "The yield stress ( τo ) is equivalent to the y-intercept of the shear stress vs shear rate graph. Some alternate variables used for yield stress include τy, Sy, and τB. " & vbCrLf & vbCrLf &
                "The plastic viscosity ( μp ), sometimes referred to as coefficient of rigidity, is equivalent to the slope of the shear stress vs shear rate graph. Some alternate variables used for the coefficient of rigidity include μ∞, η, ηB, and Rc."

            lngRTN = 241

        ElseIf selItem = GlobalDeclarations.viscModelConsts.viscHerschelBulkley Then
            strInfo =
                "The Herschel-Bulkley model is characterized by three constants, K, n, and τo. " & vbCrLf & vbCrLf &
                "The constant K, sometimes referred to as the consistency coefficient, nominally has units of dynamic viscosity. Some sources use alternate variables such as m to represent the consistency coefficient." & vbCrLf & vbCrLf &
                "The constant n, sometimes referred to as the flow behavior index, is unitless." & vbCrLf & vbCrLf &
                "The yield stress (τo) has units of pressure. Some alternate variables used for yield stress include τy, Sy, and τB."

            lngRTN = 242
        Else
            strInfo =
                "The constant K, sometimes referred to as the consistency coefficient, nominally has units of dynamic viscosity. Some sources use alternate variables such as m to represent the consistency coefficient." & vbCrLf & vbCrLf &
                "The constant n, sometimes referred to as the flow behavior index, is unitless." & vbCrLf & vbCrLf &
                "The yield stress ( τo ) is equivalent to the y-intercept of the shear stress vs shear rate graph. Some alternate variables used for yield stress include τy, Sy, and τB. " & vbCrLf & vbCrLf &
                "The plastic viscosity ( μp ), sometimes referred to as coefficient of rigidity, is equivalent to the slope of the shear stress vs shear rate graph. Some alternate variables used for the coefficient of rigidity include μ∞, η, ηB, and Rc."

            lngRTN = 146
        End If

        ' The last argument takes the same position as the HelpEnum value in the scale-up info
        ' handler below.
        ShowMessage(strInfo, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, lngRTN)

    End Sub

    ''' <summary>
    ''' Shows a fixed explanation together with the Homogeneous_Scale_Up help identifier.
    ''' </summary>
    Private Sub BTN_HomogeneousScaleUpModelInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles BTN_HomogeneousScaleUpModelInfo.Click

        Dim strInfo As String = "The Homogeneous Scale-up method for non-Newtonian fluids is based on the idea that test data for velocity and pressure drop along pipes of a given diameter can be scaled up to model the velocity and pressure drop for a pipe of a large size. To employ this method, users must have test data for pressure loss or shear stress vs velocity or shear rate at multiple flowrates. They must also know if the flow at those data points is laminar or turbulent."
        ShowMessage(strInfo, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.Homogeneous_Scale_Up)
    End Sub

End Class
