''' <summary>
''' Lets the user view and edit how laminar and non-Newtonian corrections are applied to pipe and
''' junction losses. LoadATKFInfo fills the controls from the shared SystemData, and
''' TransferATKFInfo writes them back to it. Which losses are corrected and which junction types
''' take part are each stored as flag positions packed into one integer. The list items carry
''' junction type numbers that double as those flag positions, so the list must be filled before any
''' selection is loaded or read back. The default buttons load application or user preferences into
''' the controls, or save the controls as user preferences, while keeping SystemData's correction
''' fields as they were.
''' </summary>
Public Class AS_LaminarNewtonianCorrectionsUC
    Friend NewtonianCorrectionData As AnalysisSetup.FluidPropertiesData

    Friend Sub New(NewtonianCorrectionDataIn As AnalysisSetup.FluidPropertiesData)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
 
        Dim AppName As String = ""

        ' GetAppNumber identifies the running application, and for one of them the caption of the
        ' application default button is changed.
        If GetAppNumber(AppName) = ExeNameEnum.Impulse Then
            BTN_NonNewtonianAppDefault.Text = "Impulse Default"
        End If

        ' Setting the checkbox later only raises CheckedChanged if its value actually changes, so
        ' this call puts the correction frame's enabled state in line with the checkbox from the
        ' start.
        CHK_ApplyCorrections_CheckedChanged(Me, Nothing)

        NewtonianCorrectionData = New AnalysisSetup.FluidPropertiesData()
        ' The caller's data is copied into a new instance, so this control's edits go to its own
        ' object rather than the one passed in.
        NewtonianCorrectionData.CopyMeFrom(NewtonianCorrectionDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        ' The list is filled before LoadATKFInfo because SelectNonNewtonianJcts ticks items by the
        ' junction type stored in each one.
        LoadNonNewtonianJctsIntoList()
        LoadATKFInfo()
    End Sub

    ''' <summary>
    ''' The option buttons are set before the loss checkboxes and the improved-method box, because
    ''' their CheckedChanged handlers overwrite those controls. The stored values set afterwards
    ''' then take their place.
    ''' </summary>
    Private Sub LoadATKFInfo()
        With SystemData

            ' With a zero aes viscosity value, the friction ratio method cannot be chosen.
            If .ViscosityData.aes = 0 Then OPT_Fittings_FrictionRatio.Enabled = False

            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then
                OPT_Fittings_FrictionRatio.Checked = True

            ElseIf .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                OPT_Fittings_EqLen.Checked = True
            End If

            CHK_ApplyCorrections.Checked = .KCorrectForNonnewtonianApplied

            ' Each loss checkbox has its own flag position (1 to 4) in KCorrectForNonnewtonian. A
            ' returned 1 maps to CheckState.Checked and a 0 to Unchecked.
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = GetBit(1, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = GetBit(2, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = GetBit(3, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = GetBit(4, .KCorrectForNonnewtonian)

            SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)

            If .UseATKFInTurbulent = True Then
                CHK_ATKFInTurbulent.Checked = True
            Else
                CHK_ATKFInTurbulent.Checked = False
            End If
 
            If .ATKFMethod = ATKFMethodEnum.atkfOriginal Then
                CHK_ATKFImproved.Checked = False
            Else
                CHK_ATKFImproved.Checked = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the controls into the shared SystemData, not into NewtonianCorrectionData, and then
    ''' asks that copy to resynchronise its internal data.
    ''' </summary>
    Friend Sub TransferATKFInfo()
        With SystemData
            ' The packed value is cleared first so that only the four checkbox positions written
            ' below carry values.
            .KCorrectForNonnewtonian = 0

            If OPT_Fittings_FrictionRatio.Checked Then
                .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction

            ElseIf OPT_Fittings_EqLen.Checked Then
                .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF
            End If

            SystemData.KCorrectForNonnewtonianApplied = CHK_ApplyCorrections.Checked
            ' When ComplexityLevel is 100 or more, corrections are stored as not applied, whatever
            ' the checkbox shows.
            If Not (ComplexityLevel < 100) Then SystemData.KCorrectForNonnewtonianApplied = False

            ' CInteger of the CheckState gives 1 for Checked and 0 for Unchecked, and that value
            ' is written at the checkbox's position.
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState), 1, .KCorrectForNonnewtonian)
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctK.CheckState), 2, .KCorrectForNonnewtonian)
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState), 3, .KCorrectForNonnewtonian)
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState), 4, .KCorrectForNonnewtonian)

            .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
            ' Turbulent use is reset first, so it can only end up True when the equivalent-length
            ' (ATKF) method is chosen and its box is ticked.
            .UseATKFInTurbulent = False

            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                If CHK_ATKFInTurbulent.Checked = True Then .UseATKFInTurbulent = True
            End If

            If CHK_ATKFImproved.Checked = True Then
                .ATKFMethod = ATKFMethodEnum.atkfImproved
            Else
                .ATKFMethod = ATKFMethodEnum.atkfOriginal
            End If
        End With

        NewtonianCorrectionData.SyncInternalData()
    End Sub

    ''' <summary>
    ''' Adds each junction type from 1 to 29 that is valid for this application, with the junction
    ''' type number stored as the item's value. BindStart and BindEnd bracket the additions.
    ''' </summary>
    Private Sub LoadNonNewtonianJctsIntoList()
        With LST_NonNewtonianJctApply
            .BindStart()

            For JctType As Integer = 1 To 29
                If IsJctTypeValidForApp(JctType) Then
                    Select Case JctType
                        ' These five types are left out of the list, so their flag positions are
                        ' never set by ReturnSelectedNonNewtonianJcts.
                        Case JctTypeEnum.jctOther, JctTypeEnum.jctComboTeeWye, JctTypeEnum.jctComboTeeWyeSpecial, JctTypeEnum.jctPipeEntranceBorda, JctTypeEnum.jctPressureVessel
                            ' No points, can't apply non-newtonian effects - can't affect them.

                        Case JctTypeEnum.jctPipeEntranceMitered ' These have low losses but can impact system loss and jct loss coefficients.
                            .AFTListAdd(JunctionTypeText(JctType) & " (non-controlling)", JctType)

                        Case Else
                            .AFTListAdd(JunctionTypeText(JctType), JctType)

                    End Select
                End If
            Next

            .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' Ticks each list item whose junction type position is set in JctListValue and unticks the
    ''' rest. For example, a value with positions 2 and 5 set ticks only the items for junction
    ''' types 2 and 5.
    ''' </summary>
    Private Sub SelectNonNewtonianJcts(JctListValue As Integer)
        Dim nonBit As Integer

        With LST_NonNewtonianJctApply
            For index As Integer = 0 To .Items.Count - 1
                nonBit = .Items(index).Value

                If GetBit(nonBit, JctListValue) = 1 Then
                    .SetItemChecked(index, True)
                Else
                    .SetItemChecked(index, False)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Does the reverse of SelectNonNewtonianJcts: it starts from zero and sets the flag position
    ''' of every ticked item's junction type. An empty or fully unticked list returns 0.
    ''' </summary>
    Private Function ReturnSelectedNonNewtonianJcts() As Integer
        Dim returnJctValue As Integer = 0

        With LST_NonNewtonianJctApply
            For index As Integer = 0 To .Items.Count - 1
                If .GetItemChecked(index) Then PutBit(1, .Items(index).Value, returnJctValue)
            Next
        End With

        Return returnJctValue
    End Function

    Private Sub BTN_ATKFInfo_Click(sender As Object, e As EventArgs) Handles BTN_ATKFInfo.Click
        AFTHelp(HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()
    End Sub

    Private Sub BTN_NonNewtonianJctsAll_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianJctsAll.Click
        With LST_NonNewtonianJctApply
            For index As Integer = 0 To .Items.Count - 1
                .SetItemChecked(index, True)
            Next
        End With
    End Sub

    Private Sub BTN_NonNewtonianJctsNone_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianJctsNone.Click
        With LST_NonNewtonianJctApply
            For index As Integer = 0 To .Items.Count - 1
                .SetItemChecked(index, False)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Ticking the equivalent-length option runs its handler, which ticks the improved method and
    ''' all four loss boxes. Those lines below are therefore partly redundant but keep the result
    ''' independent of the handler.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAppDefault_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianAppDefault.Click
        Dim TempValue As Integer

        CHK_ApplyCorrections.Checked = False
        OPT_Fittings_EqLen.Checked = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
        TempValue = GetNonNewtonianJctApplyDefault()

        SelectNonNewtonianJcts(TempValue)
    End Sub

    Private Sub BTN_SetAsDefault_Click(sender As Object, e As EventArgs) Handles BTN_SetAsDefault.Click
        Dim Answer As DialogResult
        Dim OldValue As Integer
        Dim OldMethod As Integer
        Dim OldBandsUsed As Integer
        Dim OldATKF As Boolean
        Dim OldATKFMethod As Integer
        Dim OldApplied As Boolean

        Try
            ' Button2 makes No the default answer.
            Answer = ShowMessage("Setting current window system data for laminar and non-newtonian correction preferences as the default will erase all previous user default settings. Are you sure you want to change the user defaults?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)

            If Answer = DialogResult.Yes Then
                Cursor.Current = Cursors.WaitCursor

                ' The six correction fields are saved so that writing the preferences does not
                ' change the current model's SystemData.
                With SystemData
                    OldValue = .KCorrectForNonnewtonian
                    OldMethod = .KCorrectForNonnewtonianMethod
                    OldBandsUsed = .KCorrectForNonnewtonianJctsUsed
                    OldATKF = .UseATKFInTurbulent
                    OldATKFMethod = .ATKFMethod
                    OldApplied = .KCorrectForNonnewtonianApplied
                End With

                ' The controls are copied into SystemData only so Write_INI_SystemDataPreferences
                ' can write them. The saved values are restored straight after.
                TransferATKFInfo()
                Write_INI_SystemDataPreferences()

                With SystemData
                    .KCorrectForNonnewtonian = OldValue
                    .KCorrectForNonnewtonianMethod = OldMethod
                    .KCorrectForNonnewtonianJctsUsed = OldBandsUsed
                    .UseATKFInTurbulent = OldATKF
                    .ATKFMethod = OldATKFMethod
                    .KCorrectForNonnewtonianApplied = OldApplied
                End With

                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ShowMessage(ex, Me)

        End Try
    End Sub

    Private Sub BTN_UserDefault_Click(sender As Object, e As EventArgs) Handles BTN_UserDefault.Click
        ' In EXE_Mode, a runtime error skips the failing line and carries on instead of stopping
        ' the handler.
        If EXE_Mode = True Then On Error Resume Next
        Dim OldValue As Integer
        Dim OldMethod As Integer
        Dim OldTurbulent As Integer
        Dim OldBandsUsed As Integer
        Dim OldATKF As Boolean
        Dim OldATKFMethod As Integer
        Dim FileValue As Integer

        ' A FileValue of -1 from CheckINIFile leaves the controls and SystemData untouched.
        CheckINIFile(FileValue)
        If FileValue = -1 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        With SystemData
            OldValue = .KCorrectForNonnewtonian
            OldMethod = .KCorrectForNonnewtonianMethod
            OldBandsUsed = .KCorrectForNonnewtonianJctsUsed
            OldATKF = .UseATKFInTurbulent
            OldATKFMethod = .ATKFMethod
        End With

        ' The preferences are read into SystemData only so LoadATKFInfo can show them. Five
        ' correction fields are then put back, so the controls hold the user defaults while
        ' SystemData keeps those fields until TransferATKFInfo runs.
        Read_INI_SystemDataPreferences(SystemData)
        LoadATKFInfo()

        With SystemData
            .KCorrectForNonnewtonian = OldValue
            .KCorrectForNonnewtonianMethod = OldMethod
            .KCorrectForNonnewtonianJctsUsed = OldBandsUsed
            .UseATKFInTurbulent = OldATKF
            .ATKFMethod = OldATKFMethod
        End With

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub OPT_Fittings_EqLen_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged
        ' A radio pair raises CheckedChanged on both buttons when one is chosen, so only the
        ' button that became checked does any work.
        If OPT_Fittings_EqLen.Checked = False Then Exit Sub

        CHK_ATKFInTurbulent.Enabled = True
        CHK_ATKFImproved.Enabled = True
        CHK_ATKFImproved.Checked = True
        TXT_ATKFWarning.Visible = False
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
    End Sub

    Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged
        If OPT_Fittings_FrictionRatio.Checked = False Then Exit Sub

        ' The friction ratio method turns off the ATKF options and shows the warning text. It also
        ' clears all four loss boxes, which the user can then tick again.
        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
    End Sub

    ''' <summary>
    ''' The fittings frame is usable only while corrections are to be applied.
    ''' </summary>
    Private Sub CHK_ApplyCorrections_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ApplyCorrections.CheckedChanged
        If CHK_ApplyCorrections.Checked = True Then
            FRM_NSLFittings.Enabled = True
        Else
            FRM_NSLFittings.Enabled = False
        End If
    End Sub
End Class
