' A user control for choosing which junctions save transient output data, and for setting the
' general preference to always save transient junction data. The constructor copies the incoming
' sectioning data into OutJctData. LoadData then fills a checked list with junctions, each tagged
' with its junction index and checked from OutJctData.JctOutputStations. Loadflag is true during
' loading so that control setup neither prompts the user nor calls the parent form. TransferData
' writes the checkbox preference and the list's check states back. Check changes from the buttons,
' mouse clicks and the checkbox refresh the parent form's file size estimate.
Option Explicit On
Option Strict On

Partial Public Class AS_OutputJunctionsUC
    Inherits System.Windows.Forms.UserControl
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Junction Analysis Data
    Friend OutJctData As AnalysisSetup.PipeSectioningData
    ''' <summary>
    ''' True only while LoadData runs. While it is set, the checkbox handler skips its prompt and
    ''' UpdateFileSizeEstimation returns at once, so filling the controls in code neither asks the
    ''' user anything nor calls the parent form.
    ''' </summary>
    Private Loadflag As Boolean = False

    '==========================================================================
    '            Form Events
    '==========================================================================
    Friend Sub New(ByVal OutJctDataIn As AnalysisSetup.PipeSectioningData)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A new PipeSectioningData is built, and the incoming data is copied into it across all
        ' sections in the group. Checks made here are then stored in this control's own object
        ' rather than in the one passed in.
        OutJctData = New AnalysisSetup.PipeSectioningData
        OutJctData.CopyMeFrom(OutJctDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        ' Must come after the copy, because FillJunctionList reads OutJctData.JctOutputStations to
        ' decide which rows start checked.
        Call LoadData()
    End Sub

    Private Sub LoadData()
        Loadflag = True
        ' Setting the checkbox raises CheckedChanged, and Loadflag being True keeps that handler
        ' from showing its prompt.
        Call CommonControls.SetCheckBox(CHK_AlwaysSaveTransientJctData, GeneralPref.AlwaysSaveTransientJctData)

        Call FillJunctionList()

        ' Cleared so that later user changes to the checkbox and the list do prompt the user and
        ' update the estimate.
        Loadflag = False
    End Sub

    Friend Sub TransferData()
        Dim FromValue As Boolean = GeneralPref.AlwaysSaveTransientJctData
        Dim ToValue As Boolean = CommonControls.IsCheckBoxChecked(CHK_AlwaysSaveTransientJctData)
        ' The preference is stored and the INI file rewritten only when the user actually changed
        ' the checkbox.
        If FromValue <> ToValue Then
            GeneralPref.AlwaysSaveTransientJctData = CommonControls.IsCheckBoxChecked(CHK_AlwaysSaveTransientJctData)
            Call Write_INI_GeneralPref()
        End If

        With LST_JunctionOutput
            ' Each AFTList entry's value is the junction index stored by FillJunctionList, so list
            ' position i maps to a JctOutputStations slot. Junctions that are not listed keep
            ' whatever flag they already had.
            For i As Integer = 0 To .AFTList.Count - 1
                OutJctData.JctOutputStations(LST_JunctionOutput.AFTList(i).value) = .GetItemChecked(i)
            Next i
        End With

    End Sub

    Private Sub CHK_AlwaysSaveTransientJctData_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_AlwaysSaveTransientJctData.CheckedChanged
        If Not Loadflag Then
            ' Only checking the box triggers the prompt. Unchecking it leaves the list's checks as
            ' they are.
            If CHK_AlwaysSaveTransientJctData.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The default button is the second one, No. Yes checks every listed junction
                ' except branch junctions, which are explicitly unchecked. No leaves the list
                ' unchanged.
                Select Case ShowMessage("Do you want to set the currently listed junctions (except for branches) to save transient data?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                    Case DialogResult.Yes
                        With LST_JunctionOutput
                            For i As Integer = 0 To .AFTList.Count - 1
                                If JctObj(LST_JunctionOutput.AFTList(i).value).JctType <> ComponentData.JunctionType.BRANCH_JCT Then
                                    .SetItemChecked(i, True)
                                Else
                                    .SetItemChecked(i, False)
                                End If
                            Next i
                        End With
                    Case DialogResult.No
                        'Do nothing
                    Case DialogResult.Cancel
                        ' Cancel reverts the checkbox. That raises this handler again with an
                        ' unchecked state, so no second prompt appears.
                        CHK_AlwaysSaveTransientJctData.CheckState = System.Windows.Forms.CheckState.Unchecked
                End Select
            End If
        End If

        ' Runs on every change of the checkbox, including the revert above. While loading it does
        ' nothing.
        Call UpdateFileSizeEstimation()
    End Sub

    Private Sub FillJunctionList()
        Dim i As Integer
        Dim N As Integer
        ' Declared with two elements. The loop reads entries 1 through MaxJctIndex, so
        ' SortedObjects has to fill and size it for all junctions.
        Dim jctarrayindex(1) As Integer
        Dim Found As Boolean
        SortedObjects(ComponentData.objtypesEnum.objtypeJct, sortsetEnum.sortsetAll, MaxJctIndex, jctarrayindex, 0)

        'do the listbox thingy
        'brings back jcts by junction name in sorted order
        LST_JunctionOutput.BindStart()
        ' For each sorted junction, types with a filled-in case add a row. The row text is the
        ' junction's number and name, then " - ", then the names of the transient parameters saved
        ' for that type, and the row's value is the junction index N. Types with an empty case,
        ' such as general valves or cylinders, and types not named at all are never added, so they
        ' cannot be chosen here.
        For i = 1 To MaxJctIndex
            N = jctarrayindex(i)
            Found = False
            With JctObj(N)
                Select Case .JctType
                    Case ComponentData.JunctionType.RESERVOIR_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.res_H_l).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.res_Q_i).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.res_Q_o).VRText, N)
                    Case ComponentData.JunctionType.TANK_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.tank_H).VRText, N)
                    Case ComponentData.JunctionType.GENPUMP_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.PUMP_E_i).VRText, N)
                    Case ComponentData.JunctionType.PUMPCONTROLVALVE_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.PCV_q).VRText, N)
                    Case ComponentData.JunctionType.SURGETANK_JCT
                        Found = True
                        ' Surge tank rows list four parameters, and accumulator rows below list
                        ' six.
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.SG_H).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SG_Q_i).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SG_Q_o).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.XXSG_X_air).VRText, N)
                    Case ComponentData.JunctionType.ACCUMULATOR_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.AC_V).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.AC_A).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.AC_Q_a).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SS_X_air).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.AC_V_max).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.AC_V_min).VRText, N)
                    Case ComponentData.JunctionType.INITCONDB_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.IcB_H_a).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.IcB_H_b).VRText, N)
                    Case ComponentData.JunctionType.RESTRICTOR_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.Rs_v).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.Rs_e).VRText, N)
                    Case ComponentData.JunctionType.LEAK_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.LJ_q).VRText, N)
                    Case ComponentData.JunctionType.VALVESERIES_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.VS_Q).VRText, N)
                    Case ComponentData.JunctionType.GENVALVE_JCT
                    ' VB Select Case does not fall through, so GENVALVE_JCT matches the empty case
                    ' above and adds no row. Only SURGEANTIC_EX_JCT reaches this code.
                    Case ComponentData.JunctionType.SURGEANTIC_EX_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.Q_l).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.Q_o).VRText, N)
                    Case ComponentData.JunctionType.AIRVALVE_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.q_in).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.q_out).VRText, N)
                    Case ComponentData.JunctionType.BRANCH_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.h_x_branch).VRText, N)
                    Case ComponentData.JunctionType.SPECIALJCT_JCT
                        Found = True
                        LST_JunctionOutput.AFTListAdd(.NumberAndName(False, 1, False) & " - " & JctTransGraphOutputParams(JctOutParmEnum.SP_H).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Q0).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Q1).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Q2).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Q3).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Q4).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Q_tot).VRText & ", " & JctTransGraphOutputParams(JctOutParmEnum.SP_Flow_Rsdl).VRText, N)
                    Case ComponentData.JunctionType.CONSERVATION_JCT
                    Case ComponentData.JunctionType.SOLID_CONDITION
                    Case ComponentData.JunctionType.SURGETANKGROUND_JCT
                        ' surge tank on ground has the same transient graph options as surge tank
                    Case ComponentData.JunctionType.CYLINDER_JCT
                    Case ComponentData.JunctionType.GENERIC_HVAC_EQUIP_JCT
                    Case ComponentData.JunctionType.PCHV
                    Case ComponentData.JunctionType.PROSV
                    Case ComponentData.JunctionType.V_LEV
                    Case ComponentData.JunctionType.LVREL
                End Select
            End With
        Next i
        ' Checks are restored only after binding ends, so they are applied to the final list.
        LST_JunctionOutput.BindEnd()
        With LST_JunctionOutput
            'transfer junctions to include in output

            For i = 0 To .Items.Count - 1
                N = .AFTList(i).value
                ' Entries whose value is zero or less are skipped, so no JctOutputStations slot at
                ' or below zero is read.
                If N > 0 Then
                    If OutJctData.JctOutputStations(N) Then
                        ' AFTListGetIndex looks up the row whose value is N. Here that is row i,
                        ' since rows were added in the same order.
                        .SetItemChecked(LST_JunctionOutput.AFTListGetIndex(N), True)
                    End If
                End If
            Next i
        End With
        ' Clears the selection so that no row starts highlighted. This does not change the checks.
        LST_JunctionOutput.SelectedIndex = -1

    End Sub

    '==========================================================================
    '                  Junction list box events  
    '==========================================================================
    Private Sub BTN_Select_All_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Select_All.Click
        ' ListSelect with -1 changes the checks on every row. The estimate is then refreshed
        ' because the set of saved junctions may differ.
        Call CommonControls.ListSelect(-1, Me.LST_JunctionOutput, True)
        Call UpdateFileSizeEstimation()
    End Sub

    Private Sub BTN_Select_Invert_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Select_Invert.Click
        ' Same as above with mode 1. The estimate follows whatever check states ListSelect leaves.
        Call CommonControls.ListSelect(1, Me.LST_JunctionOutput, True)
        Call UpdateFileSizeEstimation()
    End Sub

    Private Sub BTN_Select_None_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Select_None.Click
        ' Same as above with mode 0.
        Call CommonControls.ListSelect(0, Me.LST_JunctionOutput, True)
        Call UpdateFileSizeEstimation()
    End Sub

    Private Sub LST_JunctionOutput_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LST_JunctionOutput.ItemCheck
    End Sub

    Private Sub UpdateFileSizeEstimation()
        ' Leaves before the cast when the control is still loading or is not yet hosted on a form.
        If Loadflag OrElse Me.ParentForm Is Nothing Then
            Exit Sub
        End If

        ' CType throws if the hosting form is not an AnalysisSetup_Form. That form recomputes the
        ' estimate from its own data.
        CType(Me.ParentForm, AnalysisSetup_Form).UpdateFileSizeEstimation()
    End Sub

    ''' <summary>
    ''' A mouse click that toggles a row has already applied the new check state by MouseUp, unlike
    ''' ItemCheck, which is raised before the state changes. So the estimate sees the updated list.
    ''' </summary>
    Private Sub LST_JunctionOutput_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LST_JunctionOutput.MouseUp
        Call UpdateFileSizeEstimation()
    End Sub

    Private Sub LST_JunctionOutput_SelectedIndexChanged1(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LST_JunctionOutput.SelectedIndexChanged

    End Sub

    Private Sub LST_JunctionOutput_SelectedValueChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LST_JunctionOutput.SelectedValueChanged
    End Sub

    Private Sub LST_JunctionOutput_Validated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LST_JunctionOutput.Validated
    End Sub
End Class
