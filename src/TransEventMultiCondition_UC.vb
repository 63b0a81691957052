Imports System.Windows.Forms

''' <summary>
''' Picks the multi-condition event (by its ID, "M001" and so on) that triggers a junction's
''' transient. The junction windows keep one in the Tag of their event panels and read or set
''' EventMultiConditionCurrentID.
''' </summary>
Friend Class TransEventMultiCondition_UC
    Inherits UserControl

    Friend WithEvents CMB_MultiCondition As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Drawing.Point(3, 22), .Width = 220}

    Friend Sub New()
        Size = New Drawing.Size(230, 50)
        Controls.Add(New Label With {.Text = "Multi-condition event:", .Location = New Drawing.Point(3, 3), .AutoSize = True})
        Controls.Add(CMB_MultiCondition)
        LoadConditions()
    End Sub

    ''' <summary>Lists the multi-condition events defined in the model.</summary>
    Friend Sub LoadConditions()
        Dim Current As String = EventMultiConditionCurrentID
        CMB_MultiCondition.Items.Clear()
        For Each ID As String In TransientEventMod.TransientEventMultiConditionList.Keys
            CMB_MultiCondition.Items.Add(ID)
        Next
        If Current <> "" Then EventMultiConditionCurrentID = Current
    End Sub

    ''' <summary>The chosen event's ID; setting it to an ID not listed adds it.</summary>
    Friend Property EventMultiConditionCurrentID As String
        Get
            Return If(CMB_MultiCondition.SelectedItem Is Nothing, "", CMB_MultiCondition.SelectedItem.ToString)
        End Get
        Set(value As String)
            If Not CMB_MultiCondition.Items.Contains(value) Then CMB_MultiCondition.Items.Add(value)
            CMB_MultiCondition.SelectedItem = value
        End Set
    End Property
End Class
