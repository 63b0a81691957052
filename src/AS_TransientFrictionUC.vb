' Shows and edits the transient friction model choice for analysis setup. It works on a new
' TransientData that CopyMeFrom fills from the passed-in data. The constructor fills that copy and
' calls LoadData, which builds the variable-type list and sets the option buttons from the stored
' model. TransferData later writes the screen choice back into the copy and into
' ComponentData.TransientControl. Changes to either option button or to the list all run through
' one handler, which updates the display and then asks the parent AnalysisSetup_Form to refresh
' its file size estimate unless Loadflag is set.
Partial Public Class AS_TransientFrictionUC
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '  LOCAL VARIABLES
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Friend TransientFrictionData As AnalysisSetup.TransientData

    ''' <summary>
    ''' True only between the two assignments in LoadData; while it is set, UpdateFileSizeEstimation
    ''' returns at once, so applying the stored model does not trigger a parent refresh.
    ''' </summary>
    Private Loadflag As Boolean = False
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '  CONSTRUCTOR, LOAD, SAVE, UPDATE DISPLAY
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Copies the transient friction data and loads it onto the screen
    ''' </summary>
    ''' 
    ''' <param name="TransientFrictionDataIn"></param>
    Friend Sub New(ByVal TransientFrictionDataIn As AnalysisSetup.TransientData)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' A fresh object is filled from the input with all sections of the group, and this class
        ' reads and writes only this field afterwards.
        TransientFrictionData = New AnalysisSetup.TransientData
        TransientFrictionData.CopyMeFrom(TransientFrictionDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        ' Load all the Analysis Setup data   -----
        LoadData()
    End Sub
    '
    '  Description:
    ' 		 Loads all the Analysis Setup data on startup  
    '
    Private Sub LoadData()
        '    Transient analysis specific
        With CMB_TransientFrictionVariableType    'Transient Friction
            .BindStart()
            ' The Simple entry carries value -1, the same value the constant-model branch of
            ' TransientFrictionModelChanged passes to AFTListSetSelectedItem.
            .AFTListAdd("Simple", -1)
            ' With settling-only slurry access the Brunone entry is left out, so it cannot be
            ' chosen and TransferData can only read Simple from the list.
            If FORMMDI.SlurryModulesAccess <> GlobalDeclarations.slurrymodulesAccessEnum.slurrymodulesSettling Then
                .AFTListAdd("Advanced - Unsteady Brunone", 1)
            End If
            .BindEnd()
            ' Defaults to the first entry, Simple, before the stored model is applied.
            .SelectedItem = .AFTList(0)
        End With
        Loadflag = True
        'transient- solver
        With TransientFrictionData.hl
            Select Case .TransientFrictionModel
                Case GlobalDeclarations.transientFrictionModelEnum.FixedSteady
                    OPT_TransientFrictionConstant.Checked = True
                    ' Called directly because setting Checked raises CheckedChanged only when the
                    ' value changes; if the button was already checked, this call still disables
                    ' the list.
                    TransientFrictionModelChanged(OPT_TransientFrictionConstant, Nothing)
                Case GlobalDeclarations.transientFrictionModelEnum.TV_Simple, GlobalDeclarations.transientFrictionModelEnum.TV_Brunone
                    OPT_TransientFrictionVariable.Checked = True
                    ' The stored enum value picks the matching list entry; a model outside these
                    ' cases leaves the buttons as the designer set them.
                    CMB_TransientFrictionVariableType.AFTListSetSelectedItem(.TransientFrictionModel, True)
            End Select
        End With
        Loadflag = False
    End Sub
    '
    '  Description: 
    '   Save Data from the Screen to the ComponentData Structures
    '
    Friend Sub TransferData()
        With TransientFrictionData.hl
            If OPT_TransientFrictionConstant.Checked Then
                .TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.FixedSteady
            Else
                ' Reads the value attached to the chosen list entry, -1 for Simple or 1 for
                ' Brunone.
                .TransientFrictionModel = CMB_TransientFrictionVariableType.SelectedValue
            End If
            ' The chosen model also goes to the shared ComponentData, not only to this control's
            ' data.
            ComponentData.TransientControl.TransientFrictionModel = .TransientFrictionModel
        End With
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '  COMBOBOX FUNCTIONS 
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    '  Description: 
    '       Update the display to reflect this selection
    '
    Private Sub TransientFrictionModelChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_TransientFrictionConstant.CheckedChanged, OPT_TransientFrictionVariable.CheckedChanged, CMB_TransientFrictionVariableType.SelectedIndexChanged

        ' The branch is chosen by which control raised the event, not by its Checked state.
        If eventSender Is OPT_TransientFrictionConstant Then
            CMB_TransientFrictionVariableType.AFTListSetSelectedItem(-1, True)
            CMB_TransientFrictionVariableType.Enabled = False
        Else
            CMB_TransientFrictionVariableType.Enabled = True
            If CMB_TransientFrictionVariableType.SelectedValue = GlobalDeclarations.transientFrictionModelEnum.TV_Brunone Then
                LBL_TransientFrictionWarning1.Visible = True
                LBL_TransientFrictionWarning2.Visible = True
                ' The taller frame makes room for the two warning labels; 66 is the height without
                ' them.
                FRM_TransientFrictionModel.Height = 96
            Else
                LBL_TransientFrictionWarning1.Visible = False
                LBL_TransientFrictionWarning2.Visible = False
                FRM_TransientFrictionModel.Height = 66
            End If
        End If
        UpdateFileSizeEstimation()
    End Sub
    Private Sub UpdateFileSizeEstimation()
        If Loadflag Then Exit Sub
        ' There is no parent form while the control is still being built or if it is not placed on
        ' one, and the estimate is then skipped.
        If Me.ParentForm Is Nothing Then Exit Sub
        ' DirectCast throws if the parent is any other form type.
        Dim AS_Form As AnalysisSetup_Form = DirectCast(Me.ParentForm, AnalysisSetup_Form)
        AS_Form.UpdateFileSizeEstimation()
    End Sub
End Class 'end form
