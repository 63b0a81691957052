' Adds the junction picked in the selection list to the list of graphed junctions and keeps the
' parameter controls consistent with it. When the junction's type differs from what the list
' holds, the list is emptied and the parameter tree is trimmed. When the type matches, the earlier
' combo selections and tree settings are saved before the parameter lists are reloaded and then
' put back. Each path that adds a junction raises the form's dirty flags and ends with ValidateMe.
' Under Option Compare Text, the string comparisons here ignore case.
Option Compare Text

Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.IO.Pipes
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms.AxHost
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.Win
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts.Native
Imports MatLibImpulse10V

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents btn_TransientJunctionsRemoveJunction As System.Windows.Forms.Button

    ''' <summary>
    ''' Holds the graphed junctions; its Tag stores the type of the last junction added so the next
    ''' addition can be compared with it.
    ''' </summary>
    Public WithEvents lst_TransientJunctions As AFTListBox

    ''' <summary>
    ''' Each item's Value is a tag that JctIndexFromTag turns into an index into JctObj.
    ''' </summary>
    Public WithEvents lst_TransientJunctionsSelect As AFTListBox

    Public WithEvents cmb_TransientJunctionsParameter As AFTComboBox

    Public WithEvents cmb_TransientJunctionsParameterY2 As AFTComboBox


    Public Property FormUsageType() As formusageEnum
        Get
            Return mFormUsageType
        End Get
        Set(value As formusageEnum)
            mFormUsageType = value
        End Set
    End Property

#Region "Form Controls"

    ''' <summary>
    ''' Adds the message to FORMGraph.ErrorMessages instead of showing it; the two optional
    ''' arguments are not used.
    ''' </summary>
    Public Function MsgBoxtoErrorMsg(msg As String, Optional dummy As Object = Nothing, Optional dummy2 As Object = Nothing) As Object
        FORMGraph.ErrorMessages.Add(msg)
    End Function

#End Region



    Friend Sub ClearExistingScenariosList()
        ScenarioIDXsExisting.Clear()
    End Sub

    Private Sub BTN_AddJunction_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientJunctionsAddJunction.Click
        ' With nothing selected, the click does nothing.
        If lst_TransientJunctionsSelect.SelectedIndex < 0 Then Exit Sub

        Dim displayName As String
        Dim BtnJctSelected As Integer = JctIndexFromTag((lst_TransientJunctionsSelect.SelectedItem.Value))
        displayName = JctObj(BtnJctSelected).NumberAndName(True, 1, False)

        Dim listHasJuncType As Boolean


        ' A junction that is already listed is only reselected, and the tree, combos and dirty
        ' flags are left as they are.
        If CommonControls.ItemIsInList(lst_TransientJunctions, displayName) Then
            lst_TransientJunctions.AFTListSetSelectedItem(displayName, True) 'get current junction
        Else
            ' An empty list, or one the helper reports as holding another type, is cleared and the
            ' graph title must be rebuilt.
            If ListHasDifferentJctType(lst_TransientJunctions, BtnJctSelected, False) Or lst_TransientJunctions.Items.Count = 0 Then
                lst_TransientJunctions.AFTList.Clear()
                DirtyGraphTitle = True

            ElseIf JctObj(BtnJctSelected).JctType = JctTyp.WhitewaterDFPI AndAlso ListHasDifferentJctType(lst_TransientJunctions, BtnJctSelected, True) Then
                lst_TransientJunctions.AFTList.Clear()
                DirtyGraphTitle = True
            Else
                listHasJuncType = True
            End If
            ' A stored type equal to the new junction's type keeps the current tree, even after
            ' the list was cleared above.
            If lst_TransientJunctions.Tag.ToString() = JctObj(BtnJctSelected).JctType.ToString() Then
                listHasJuncType = True
            End If

            If Not listHasJuncType Then 'set the listbox types
                ' Removes nodes from the end down to index 1, so the indices still to be visited
                ' stay valid.
                For i As Integer = tvw_TransientJunctionParameters.tvw_Params.Nodes.Count - 1 To 1 Step -1
                    tvw_TransientJunctionParameters.tvw_Params.Nodes.RemoveAt(i)  'remove all tree nodes except for DF.pipe
                Next
                tvw_TransientJunctionParameters.tvw_Params.Nodes(0).Nodes.Clear()
                tvw_TransientJunctionParameters.ResizeTree()
            End If

            lst_TransientJunctions.AFTListAdd(displayName, JctObj(BtnJctSelected).Number)  'add the current junction to the list

            lst_TransientJunctions.Tag = JctObj(BtnJctSelected).JctType
            DirtyLegend = True

            lst_TransientJunctionsSelect.SelectedIndex = -1
            btn_TransientJunctionsRemoveJunction.Enabled = True

            'Store Transparameter and transient parameterY2 values

            Dim ParamTransient As Integer = cmb_TransientJunctionsParameter.AFTListSelectedValue
            ' These values are read before LoadParameterListBoxes repopulates the combos.
            Dim ParamTransientY2 As Integer = cmb_TransientJunctionsParameterY2.AFTListSelectedValue

            'Store any parameters set on the tree node
            Dim currParams As New List(Of GraphMultiParms)
            ' Snapshot of the tree settings, kept in node order so they can be reapplied by
            ' position.
            currParams.AddRange(tvw_TransientJunctionParameters.GetGraphs(False))

            LoadParameterListBoxes(formusageEnum.formusageTransientWHJctData)

            With cmb_TransientJunctionsParameter
                ' Setting index 0 raises the selection change even when the saved value is
                ' restored just after.
                If .Items.Count > 0 Then .SelectedIndex = 0 'Force selected itemChange
            End With

            With cmb_TransientJunctionsParameterY2
                If .Items.Count > 0 Then .SelectedIndex = 0 'Force selected itemChange
            End With

            'Reset Transparameter and transient parameterY2 values to last settings
            If listHasJuncType Then
                ' Restored only when the junction type did not change; otherwise the first entry
                ' of each combo stays selected.
                cmb_TransientJunctionsParameter.AFTListSetSelectedItem(ParamTransient, True)
                cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(ParamTransientY2, True)

                'Reapply any parameter values
                For i As Integer = 0 To tvw_TransientJunctionParameters.tvw_Params.Nodes.Count - 1
                    ' Node i gets snapshot entry i, so this relies on the reload leaving the nodes
                    ' in the same order.
                    tvw_TransientJunctionParameters.TreeNodeSetData(tvw_TransientJunctionParameters.tvw_Params.Nodes(i), currParams(i))
                Next
            End If

            ' Marks the graph settings as changed before ValidateMe checks the form.
            DirtySet = True

            ValidateMe()
        End If
    End Sub

End Class
