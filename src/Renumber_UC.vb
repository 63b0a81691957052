' The renumbering panel of the main window (FORMMDI.Renumberer): what the clicks on the workspace
' renumber, the next number and the step, and how numbers already in use are treated. The
' workspace's renumber mode reads it and registers each change here.
Friend Class Renumber_UC
    Inherits UserControl

    Friend WithEvents FRM_ObjectRenumber As New GroupBox With {.Text = "Renumber", .Dock = DockStyle.Top, .Height = 118}
    Friend WithEvents FRM_NumberConflicts As New GroupBox With {.Text = "Numbers in use", .Dock = DockStyle.Top, .Height = 70}
    Friend WithEvents TXT_NextNumber As New TextBox With {.Text = "1", .Width = 70}
    Friend WithEvents TXT_RenumberIncrement As New TextBox With {.Text = "1", .Width = 70}
    'The numbers changed so far: object type, old number, new number
    Friend TagChanges As New List(Of Tuple(Of UndoRedoMgr.actionObjTypeEnum, Integer, Integer))

    Public Sub New()
        Visible = False
        AddOptions(FRM_ObjectRenumber, "Junctions", "Pipes", "Pipes and upstream junctions", "Pipes and downstream junctions")
        AddOptions(FRM_NumberConflicts, "Swap with the object using the number", "Skip numbers in use")
        Dim Numbers As New TableLayoutPanel With {.Dock = DockStyle.Top, .Height = 56, .ColumnCount = 2}
        Numbers.Controls.AddRange(New Control() {New Label With {.Text = "Next number", .AutoSize = True}, TXT_NextNumber, New Label With {.Text = "Increment", .AutoSize = True}, TXT_RenumberIncrement})
        Controls.AddRange(New Control() {Numbers, FRM_NumberConflicts, FRM_ObjectRenumber})
    End Sub

    Private Shared Sub AddOptions(ByVal Frame As GroupBox, ByVal ParamArray Texts() As String)
        For Index As Integer = 0 To Texts.Length - 1
            Frame.Controls.Add(New RadioButton With {.Text = Texts(Index), .TabIndex = Index, .AutoSize = True, .Location = New Point(10, 18 + 23 * Index), .Checked = (Index = 0)})
        Next
    End Sub

    'Registers a number change (so that the renumbering can be told and undone)
    Friend Sub AddTagChange(ByVal ObjType As UndoRedoMgr.actionObjTypeEnum, ByVal OldTag As Integer, ByVal NewTag As Integer)
        TagChanges.Add(Tuple.Create(ObjType, OldTag, NewTag))
    End Sub

End Class
