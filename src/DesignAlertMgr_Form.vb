Imports System.Windows.Forms

''' <summary>
''' Manages the model's design alert sets (ComponentData.DesignAlertMgr): lists them and adds,
''' renames and deletes sets for pipes or junctions. The objects join a set in their own
''' properties windows.
''' </summary>
Friend Class DesignAlertMgr_Form
    Inherits Form

    ''' <summary>Set by the properties windows; this manager lists no objects in any case.</summary>
    Friend HideObjectList As Boolean

    Friend WithEvents LST_Sets As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents BTN_NewPipe As New Button With {.Text = "New Pipe Set...", .Width = 110}
    Friend WithEvents BTN_NewJct As New Button With {.Text = "New Junction Set...", .Width = 120}
    Friend WithEvents BTN_Rename As New Button With {.Text = "Rename...", .Width = 80}
    Friend WithEvents BTN_Delete As New Button With {.Text = "Delete", .Width = 70}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Width = 70, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Design Alert Manager"
        Size = New Drawing.Size(560, 380)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
        Buttons.Controls.AddRange(New Control() {BTN_NewPipe, BTN_NewJct, BTN_Rename, BTN_Delete, BTN_Close})
        Controls.AddRange(New Control() {LST_Sets, Buttons})
        CancelButton = BTN_Close
    End Sub

    Private Sub DesignAlertMgr_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        FillSets()
    End Sub

    Private Sub FillSets()
        LST_Sets.Items.Clear()
        With ComponentData.DesignAlertMgr
            For i As Integer = 1 To .NumDesignAlertSets
                LST_Sets.Items.Add(.DesignAlertSet(i).DASetName & If(.DesignAlertSet(i).DASetObjType = ComponentData.objtypesEnum.objtypePipe, "  (pipes)", "  (junctions)"))
            Next
        End With
    End Sub

    Private Function AskName(ByVal Current As String) As String
        Dim Prompt As New General_Textbox_Form With {.Text = "Design Alert Set Name"}
        Prompt.LBL_Header.Text = "Name:"
        Prompt.TXT_Name.Text = Current
        If Prompt.ShowDialog(Me) <> DialogResult.OK Then Return ""
        Dim NewName As String = Prompt.TXT_Name.Text.Trim
        If NewName <> "" AndAlso NewName <> Current AndAlso ComponentData.DesignAlertMgr.GetDAIndexFromName(NewName) > 0 Then
            ShowMessage("A design alert set with that name already exists.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Return ""
        End If
        Return NewName
    End Function

    Private Sub NewSet(sender As Object, e As EventArgs) Handles BTN_NewPipe.Click, BTN_NewJct.Click
        Dim NewName As String = AskName("")
        If NewName = "" Then Exit Sub
        Dim ObjType As ComponentData.objtypesEnum = If(sender Is BTN_NewPipe, ComponentData.objtypesEnum.objtypePipe, ComponentData.objtypesEnum.objtypeJct)
        ComponentData.DesignAlertMgr.CreateNewDASet(NewName, ObjType, DesignAlertGroup.actiontypeEnum.actiontypeAny_OR)
        FillSets()
        LST_Sets.SelectedIndex = LST_Sets.Items.Count - 1
    End Sub

    Private Sub BTN_Rename_Click(sender As Object, e As EventArgs) Handles BTN_Rename.Click
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        If SetIndex < 1 Then Exit Sub
        Dim OldName As String = ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).DASetName
        Dim NewName As String = AskName(OldName)
        If NewName = "" Or NewName = OldName Then Exit Sub
        ComponentData.DesignAlertMgr.RenameDesignAlertSet(SetIndex, OldName, NewName)
        FillSets()
        LST_Sets.SelectedIndex = SetIndex - 1
    End Sub

    Private Sub BTN_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        Dim SetIndex As Integer = LST_Sets.SelectedIndex + 1
        If SetIndex < 1 Then Exit Sub
        If ShowMessage("Delete the design alert set """ & ComponentData.DesignAlertMgr.DesignAlertSet(SetIndex).DASetName & """?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Me) <> DialogResult.Yes Then Exit Sub
        ComponentData.DesignAlertMgr.DeleteDesignAlert(SetIndex)
        FillSets()
    End Sub
End Class
