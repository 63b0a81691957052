' Lets the user manage the model's design alert sets through ComponentData.DesignAlertMgr, which
' holds every set. Sets are numbered from 1, so a list position plus one gives the set number; -1
' (nothing selected) gives 0, and every handler stops on that. Choosing a set in LST_Sets runs
' FillSetData, which refills the parameter list, the parameter choices and the object checklist.
' Each edit goes straight to the manager or to the pipe or junction objects, and the affected list
' is then rebuilt from them. HideObjectList must be set before the form loads, because Load reads
' it.
Imports System.Windows.Forms

''' <summary>
''' Manages the model's design alert sets (ComponentData.DesignAlertMgr): lists them and adds,
''' renames and deletes sets for pipes or junctions. For the selected set it lists its
''' parameters (an output parameter of the set's object type, maximum or minimum, value and
''' units) to add or delete, and the pipes or junctions of the model, checked when they use the
''' set. Junctions also join a set in their own properties windows.
''' </summary>
Friend Class DesignAlertMgr_Form
    Inherits Form

    ''' <summary>Set by the junction windows, which keep their own list of the sets they use.</summary>
    Friend HideObjectList As Boolean

    ''' <summary>
    ''' FillSets adds sets in order 1 to NumDesignAlertSets, so the list position matches the set
    ''' number minus one.
    ''' </summary>
    Friend WithEvents LST_Sets As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents BTN_NewPipe As New Button With {.Text = "New Pipe Set...", .Width = 110}
    Friend WithEvents BTN_NewJct As New Button With {.Text = "New Junction Set...", .Width = 120}
    Friend WithEvents BTN_Rename As New Button With {.Text = "Rename...", .Width = 80}
    Friend WithEvents BTN_Delete As New Button With {.Text = "Delete", .Width = 70}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Width = 70, .DialogResult = DialogResult.OK}
    Friend LST_Params As New AFTListBox With {.Left = 6, .Top = 22, .Width = 300, .Height = 64, .IntegralHeight = False}
    Friend WithEvents CMB_Param As New AFTComboBox With {.Left = 6, .Top = 106, .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend CMB_MaxMin As New ComboBox With {.Left = 6, .Top = 148, .Width = 90, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend TXT_Value As New TextBox With {.Left = 100, .Top = 148, .Width = 80}
    Friend CMB_Units As New AFTUnitComboBox With {.Left = 184, .Top = 148, .Width = 122, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents BTN_AddParam As New Button With {.Text = "Add Parameter", .Left = 6, .Top = 176, .Width = 110}
    Friend WithEvents BTN_DeleteParam As New Button With {.Text = "Delete Parameter", .Left = 122, .Top = 176, .Width = 120}
    ''' <summary>
    ''' Objects are added in index order after a clear, so item i is pipe or junction i+1, and
    ''' SetItemChecked in FillSetData relies on that.
    ''' </summary>
    Friend WithEvents LST_Objects As New AFTCheckedListBox With {.Left = 6, .Top = 222, .Width = 300, .Height = 94, .IntegralHeight = False, .CheckOnClick = True}
    Private ReadOnly LBL_Objects As New Label With {.Text = "Applied To", .Left = 6, .Top = 206, .AutoSize = True}

    Friend Sub New()
        Text = "Design Alert Manager"
        Size = New Drawing.Size(640, 400)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
        Buttons.Controls.AddRange(New Control() {BTN_NewPipe, BTN_NewJct, BTN_Rename, BTN_Delete, BTN_Close})
        Dim Details As New Panel With {.Dock = DockStyle.Right, .Width = 312}
        Details.Controls.AddRange(New Control() {New Label With {.Text = "Parameters", .Left = 6, .Top = 4, .AutoSize = True}, LST_Params, CMB_Param, CMB_MaxMin, TXT_Value, CMB_Units, BTN_AddParam, BTN_DeleteParam, LBL_Objects, LST_Objects})
        ' Each tuple holds a caption, its left edge and its top edge, which sit just above the
        ' field they name.
        For Each Caption In {Tuple.Create("Parameter", 6, 90), Tuple.Create("Max/Min", 6, 132), Tuple.Create("Value", 100, 132), Tuple.Create("Units", 184, 132)}
            Details.Controls.Add(New Label With {.Text = Caption.Item1, .Left = Caption.Item2, .Top = Caption.Item3, .AutoSize = True})
        Next
        ' The order matters: SelectedIndex goes to AddDAParameter as the flag, so 0 means minimum
        ' and 1 means maximum.
        CMB_MaxMin.Items.AddRange(New Object() {"Minimum", "Maximum"})
        Controls.AddRange(New Control() {LST_Sets, New Label With {.Text = "Design Alert Sets", .Dock = DockStyle.Top, .Height = 18}, Details, Buttons})
        ' Escape presses Close as well.
        CancelButton = BTN_Close
    End Sub

    Private Sub DesignAlertMgr_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        LBL_Objects.Visible = Not HideObjectList
        LST_Objects.Visible = Not HideObjectList
        ' FillSetData with no set selected only clears the lists.
        FillSets()
        FillSetData()
    End Sub

    ''' <summary>The selected set's parameters, the parameters its object type can take and its objects.</summary>
    Private Sub FillSetData() Handles LST_Sets.SelectedIndexChanged
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        LST_Params.Items.Clear()
        CMB_Param.Items.Clear()
        LST_Objects.Items.Clear()
        ' Clearing comes first, so losing the selection empties all three lists.
        If SetIndex < 1 Then Exit Sub
        With ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex)
            .FillDAParamListBox(LST_Params, 0)
            ' The parameters listed are those the run can check (numbered as the Output columns), as
            ' MakeAllDASetsValidForApp keeps them.
            Dim Params As OutputParameter() = SetParams(SetIndex)
            Dim NumCalc, CalcID, CalcLoc, TransID As Integer
            ' Parameters are numbered from 1, and each combo item keeps its number as its value
            ' for later lookup in the same array.
            For Param As Integer = 1 To UBound(Params)
                ' Only NumCalc and CalcID are tested: a parameter is offered when the manager maps
                ' it to a calculated output and it has a defined name.
                ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(.DASetObjType, Param, 1, GlobalDeclarations.MaxMinEnum.MaxFlag, NumCalc, CalcID, CalcLoc, TransID)
                If NumCalc > 0 And CalcID > 0 AndAlso Params(Param) IsNot Nothing AndAlso Params(Param).OutputCtrlName <> "Undefined" Then CMB_Param.AFTListAdd(Params(Param).OutputCtrlName, Param)
            Next
            If .DASetObjType = ComponentData.objtypesEnum.objtypePipe Then
                For PipeIndex As Integer = 1 To MaxPipeIndex
                    LST_Objects.AFTListAdd(PipeObj(PipeIndex).NumberAndName(True, 1, True), PipeIndex)
                    ' SetItemChecked raises ItemCheck, so LST_Objects_ItemCheck also runs here and
                    ' writes the state just read back to the object.
                    LST_Objects.SetItemChecked(PipeIndex - 1, PipeObj(PipeIndex).GetDesignAlertIndexInObject(.DASetID) > 0)
                Next
            Else
                For JctIndex As Integer = 1 To MaxJctIndex
                    LST_Objects.AFTListAdd(JctObj(JctIndex).NumberAndName(True, 1, True), JctIndex)
                    LST_Objects.SetItemChecked(JctIndex - 1, JctObj(JctIndex).GetDesignAlertIndexInObject(.DASetID) > 0)
                Next
            End If
        End With
        ' Maximum is preselected after every refill.
        CMB_MaxMin.SelectedIndex = 1
    End Sub

    ''' <summary>The output parameters of the set's object type: the pipes' or the junctions'.</summary>
    Private Shared Function SetParams(ByVal SetIndex As Integer) As OutputParameter()
        ' Pipe sets take the pipe output parameters, and any other object type takes the junction
        ' ones.
        Return If(ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).DASetObjType = ComponentData.objtypesEnum.objtypePipe, ComponentData.PipeOutputParams, ComponentData.JctOutputParams)
    End Function

    Private Sub CMB_Param_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_Param.SelectedIndexChanged
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        CMB_Units.Items.Clear()
        If SetIndex < 1 Or CMB_Param.SelectedIndex < 0 Then Exit Sub
        ' The selected value is the parameter number stored in FillSetData, and it indexes the
        ' same array.
        With SetParams(SetIndex)(CMB_Param.AFTListSelectedValue)
            ' A parameter without units leaves the units list empty.
            If .UsesUnits And .UnitType >= 0 Then LoadUnitsInCombo(CMB_Units, .UnitType)
        End With
    End Sub

    Private Sub BTN_AddParam_Click(sender As Object, e As EventArgs) Handles BTN_AddParam.Click
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        ' A value that is not numeric, such as "abc", makes the click do nothing, with no message.
        If SetIndex < 1 Or CMB_Param.SelectedIndex < 0 Or Not IsNumeric(TXT_Value.Text) Then Exit Sub
        ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).AddDAParameter(CMB_Param.AFTListSelectedValue, CMB_MaxMin.SelectedIndex, CSingle(TXT_Value.Text, False, False), CMB_Units.AFTListSelectedNameText)
        ' The list is refilled from the set, so it shows the stored parameters rather than the
        ' form's inputs.
        ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).FillDAParamListBox(LST_Params, 0)
    End Sub

    Private Sub BTN_DeleteParam_Click(sender As Object, e As EventArgs) Handles BTN_DeleteParam.Click
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        If SetIndex < 1 Or LST_Params.SelectedIndex < 0 Then Exit Sub
        ' The value read is the one FillDAParamListBox stored for the selected line.
        ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).RemoveDAParameter(LST_Params.AFTListSelectedValue)
        ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).FillDAParamListBox(LST_Params, 0)
    End Sub

    ''' <summary>A checked pipe or junction uses the set, as the junction windows' design alert lists do it.</summary>
    Private Sub LST_Objects_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LST_Objects.ItemCheck
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        If SetIndex < 1 Or e.Index < 0 Then Exit Sub
        ' e.Index is the list position; the item's value is the pipe or junction index.
        Dim ObjIndex As Integer = LST_Objects.AFTList(e.Index).Value
        If ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).DASetObjType = ComponentData.objtypesEnum.objtypePipe Then
            ' ItemCheck fires before the box changes, so e.NewValue, not the list's current state,
            ' gives the new choice.
            PipeObj(ObjIndex).UpdateDesignAlertUsage(SetIndex, e.NewValue = CheckState.Checked)
        Else
            JctObj(ObjIndex).UpdateDesignAlertUsage(SetIndex, e.NewValue = CheckState.Checked)
        End If
    End Sub

    Private Sub FillSets()
        LST_Sets.Items.Clear()
        With ComponentData.DesignAlertMgr
            For i As Integer = 1 To .NumDesignAlertSets
                ' The suffix shows the object type, because sets of both kinds share one list.
                LST_Sets.Items.Add(.DesignAlertSet(i).DASetName & If(.DesignAlertSet(i).DASetObjType = ComponentData.objtypesEnum.objtypePipe, "  (pipes)", "  (junctions)"))
            Next
        End With
    End Sub

    Private Function AskName(ByVal Current As String) As String
        Dim Prompt As New General_Textbox_Form With {.Text = "Design Alert Set Name"}
        Prompt.LBL_Header.Text = "Name:"
        Prompt.TXT_Name.Text = Current
        ' A cancelled prompt returns "", which both callers treat as "do nothing".
        If Prompt.ShowDialog(Me) <> DialogResult.OK Then Return ""
        Dim NewName As String = Prompt.TXT_Name.Text.Trim
        ' The duplicate test is skipped when the name is unchanged, so keeping the current name is
        ' not reported as a clash.
        If NewName <> "" AndAlso NewName <> Current AndAlso ComponentData.DesignAlertMgr.GetDAIndexFromName(NewName) > 0 Then
            ShowMessage("A design alert set with that name already exists.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Return ""
        End If
        Return NewName
    End Function

    Private Sub NewSet(sender As Object, e As EventArgs) Handles BTN_NewPipe.Click, BTN_NewJct.Click
        Dim NewName As String = AskName("")
        If NewName = "" Then Exit Sub
        ' The button that was clicked decides the set type: BTN_NewPipe makes a pipe set, and
        ' BTN_NewJct makes a junction set.
        Dim ObjType As ComponentData.objtypesEnum = If(sender Is BTN_NewPipe, ComponentData.objtypesEnum.objtypePipe, ComponentData.objtypesEnum.objtypeJct)
        ComponentData.DesignAlertMgr.CreateNewDASet(NewName, ObjType, DesignAlertGroup.actiontypeEnum.actiontypeAny_OR)
        FillSets()
        ' Selecting the last entry raises SelectedIndexChanged, so the new set's data is filled at
        ' once.
        LST_Sets.SelectedIndex = LST_Sets.Items.Count - 1
    End Sub

    Private Sub BTN_Rename_Click(sender As Object, e As EventArgs) Handles BTN_Rename.Click
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        If SetIndex < 1 Then Exit Sub
        Dim OldName As String = ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).DASetName
        Dim NewName As String = AskName(OldName)
        ' Nothing is renamed when the prompt is cancelled, rejected or returns the same name.
        If NewName = "" Or NewName = OldName Then Exit Sub
        ComponentData.DesignAlertMgr.RenameDesignAlertSet(SetIndex, OldName, NewName)
        FillSets()
        ' FillSets clears the list, so the renamed set is selected again to keep its data on show.
        LST_Sets.SelectedIndex = SetIndex - 1
    End Sub

    Private Sub BTN_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        If SetIndex < 1 Then Exit Sub
        ' Any answer but Yes leaves the set in place.
        If ShowMessage("Delete the design alert set """ & ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).DASetName & """?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Me) <> DialogResult.Yes Then Exit Sub
        ComponentData.DesignAlertMgr.DeleteDesignAlert(SetIndex)
        ' The list is rebuilt with no set selected.
        FillSets()
    End Sub
End Class
