' Edits artificial-transient stop settings on a private MiscData filled from the caller's data by
' CopyMeFrom. The constructor fills it, then LoadData pushes it into the controls. ValidateInputs
' flags bad text on every edit. TransferData must be called to write the control values back
' before the caller reads ArtificialTransientData.
Option Strict Off
Option Explicit On

Partial Public Class AS_ArtificialTransientUC

    Friend ArtificialTransientData As AnalysisSetup.MiscData

    ''' <summary>
    ''' True only while LoadData is filling the controls.
    ''' </summary>
    Dim Loadflag As Boolean = False

    Friend Sub New(ArtificialTransientDataIn As AnalysisSetup.MiscData)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ArtificialTransientData = New AnalysisSetup.MiscData
        ArtificialTransientData.CopyMeFrom(ArtificialTransientDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        LoadData()

    End Sub

    Private Sub LoadData()
        Loadflag = True
        Units_Mod.Load_VolumetricFlowRate_Units(CMB_TransientFlowCriteriaUnits)

        With ArtificialTransientData
            CommonControls.SetCheckBox(CHK_StopOnArtificalTransient, .StopOnArtificialTransient)
            ' A negative value is the "not set" marker that TransferData writes, so the box stays
            ' empty.
            If .ArtificialTransientCriteria >= 0 Then
                TXT_TransientCriteria.Text = .ArtificialTransientCriteria
            End If
            ' TransferData stores "None" when the flow box is undefined, and the flow value and
            ' units are loaded only when UnitsExist accepts the stored units.
            If UnitsExist(.ArtificialTransientMinFlowCriteriaUnits) Then
                TXT_TransientFlowCriteria.Text = .ArtificialTransientMinFlowCriteria
                CommonControls.Change_ComboBox_ListIndex(CMB_TransientFlowCriteriaUnits, .ArtificialTransientMinFlowCriteriaUnits, False, False, False)
            End If
        End With
        ' Called directly, with no sender, so the invalid-value icons match the loaded values from
        ' the start.
        ValidateInputs(Nothing, Nothing)
        Loadflag = False
    End Sub

    Friend Sub TransferData()

        With ArtificialTransientData

            ' Under Option Strict Off, Unchecked (0) becomes False and any other state becomes
            ' True.
            .StopOnArtificialTransient = (CHK_StopOnArtificalTransient.CheckState)

            If ControlDefined(TXT_TransientCriteria) Then
                .ArtificialTransientCriteria = CSingle(TXT_TransientCriteria.Text, False, False)
            Else
                ' The -1 marker lets LoadData tell an unset criterion from a real one, which
                ' cannot be below 0.
                .ArtificialTransientCriteria = -1
            End If

            If ControlDefined(TXT_TransientFlowCriteria) Then
                .ArtificialTransientMinFlowCriteria = CSingle(TXT_TransientFlowCriteria.Text, False, False)
                .ArtificialTransientMinFlowCriteriaUnits = CMB_TransientFlowCriteriaUnits.Text
            Else
                .ArtificialTransientMinFlowCriteriaUnits = "None"
            End If

        End With

    End Sub

    Private Sub ValidateInputs(sender As System.Object, e As System.EventArgs) Handles TXT_TransientCriteria.TextChanged, _
                                                                                        TXT_TransientFlowCriteria.TextChanged
        ' The criterion range starts at 0, while the flow limit accepts the whole Single range,
        ' negatives included.
        If Not ValueOK(TXT_TransientCriteria.Text, 0, True, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) _
            Then ShowControlUndefinedIcon(TXT_TransientCriteria, ArrowDirection.Right, Nothing, "") Else HideControlUndefinedIcon(TXT_TransientCriteria)

        If Not ValueOK(TXT_TransientFlowCriteria.Text, Single.MinValue, True, Single.MaxValue, True, CommonNumbers.ValidationDataType.Float) _
            Then ShowControlUndefinedIcon(TXT_TransientFlowCriteria, ArrowDirection.Right, Nothing, "") Else HideControlUndefinedIcon(TXT_TransientFlowCriteria)

    End Sub

End Class
