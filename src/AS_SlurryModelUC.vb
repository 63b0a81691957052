' Provides a user control for choosing a slurry calculation method (minimal, simplified or
' detailed) and a slurry type (basic or advanced) with radio buttons. The constructor fills a new
' FluidPropertiesData from the input and sets the buttons from its LocalFluidData.
' TransferSlurryMethodData later writes the checked choices into SystemData and then calls
' SyncInternalData on the control's own data object.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class AS_SlurryModelUC

    Friend SlurryMethodData As AnalysisSetup.FluidPropertiesData

    Friend Sub New(SlurryMethodDataIn As AnalysisSetup.FluidPropertiesData)

        ' This call is required by the designer.
        InitializeComponent()

        Me.ForeColor = SystemColors.WindowText

        ' A new instance is filled through CopyMeFrom for all sections in the group, so the
        ' control holds its own object rather than the caller's.
        SlurryMethodData = New AnalysisSetup.FluidPropertiesData
        SlurryMethodData.CopyMeFrom(SlurryMethodDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        LoadSlurryMethodData()

    End Sub

    Private Sub LoadSlurryMethodData()

        With SlurryMethodData.LocalFluidData

            ' If the stored method matches none of the three cases, this code checks no method
            ' button.
            Select Case .SlurryCalcMethod
                Case slurrycalcEnum.slurrycalcMinimal
                    Me.OPT_SlurryCalcMethod_Minimal.Checked = True
                Case slurrycalcEnum.slurrycalcSimplified
                    Me.OPT_SlurryCalcMethod_Simplified.Checked = True
                Case slurrycalcEnum.slurrycalcDetailed
                    Me.OPT_SlurryCalcMethod_Detailed.Checked = True
            End Select

            ' Any slurry type other than the advanced value selects the Basic button.
            If .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved Then
                OPT_SlurryType_Advanced.Checked = True
            Else
                OPT_SlurryType_Basic.Checked = True
            End If

        End With
    End Sub

    Friend Sub TransferSlurryMethodData()

        With SystemData

            ' If no method button is checked, SystemData keeps its previous SlurryCalcMethod.
            If OPT_SlurryCalcMethod_Minimal.Checked Then
                .SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal
            ElseIf OPT_SlurryCalcMethod_Simplified.Checked Then
                .SlurryCalcMethod = slurrycalcEnum.slurrycalcSimplified
            ElseIf OPT_SlurryCalcMethod_Detailed.Checked Then
                .SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
            End If

            If OPT_SlurryType_Basic.Checked Then
                .SlurryType = slrSlurryTypeEnum.slurrytypeSimple
            Else
                .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
            End If

        End With

        SlurryMethodData.SyncInternalData()

    End Sub

    ''' <summary>
    ''' Both type buttons share this handler, so the checked one gets the Info background whichever
    ''' button raised the event.
    ''' </summary>
    Private Sub OPT_SlurryType_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_SlurryType_Basic.CheckedChanged, OPT_SlurryType_Advanced.CheckedChanged

        If OPT_SlurryType_Basic.Checked Then
            Me.OPT_SlurryType_Advanced.BackColor = SystemColors.ButtonFace
            Me.OPT_SlurryType_Basic.BackColor = SystemColors.Info
        Else
            Me.OPT_SlurryType_Advanced.BackColor = SystemColors.Info
            Me.OPT_SlurryType_Basic.BackColor = SystemColors.ButtonFace
        End If

    End Sub

End Class
