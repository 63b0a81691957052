' Keeps one tree node per pump plus a single composite node. Each node holds a hidden tag column
' (the pump's tag, or CompositeTag for the composite node) and seven curve flags in CurveColumns
' order. AddPumps syncs the nodes with the offered pumps, loadPumps restores saved flags, and
' GetPumps and GetCompositeItem turn nodes back into GraphMultiPump through ToPump. The checkbox
' row mirrors the selected node's flags by index, and Loading stops those code-driven updates from
' writing back or raising Changed. SelectMultiple turns the node checkboxes on and decides whether
' ValidateMe looks at the checked pumps or the selected one.
Option Compare Text
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' The pump list of the graph window's pump vs. system curve tab: one node per pump (its tag is the
''' pump's junction number) and a composite/system node tagged 99999999, each with the curves to
''' show (catalog, 100% speed, minimum speed, AOR, POR, corrected, correction). With SelectMultiple
''' the checked pumps are graphed together; otherwise the selected pump is. The editors under the
''' tree change the selected node's curves.
''' </summary>
Friend Class GraphDataMultiPump_Form
    Inherits UserControl

    ''' <summary>
    ''' FindNode, ShowNode, GetPumps, ToPump and SelectedPumpTag tell the composite node from pumps
    ''' only by this value in clTag.
    ''' </summary>
    Friend Const CompositeTag As Integer = 99999999

    ''' <summary>
    ''' Filter used by GetPumps: every node, checked nodes, or only the selected node.
    ''' </summary>
    Friend Enum GetPumpsEnum
        All
        Checked
        Selected
    End Enum

    Friend Event Changed()

    ''' <summary>
    ''' CheckBoxes is switched on and off by SelectMultiple.
    ''' </summary>
    Friend WithEvents tvw As New TreeList With {.Dock = DockStyle.Fill, .CheckBoxes = True, .HideSelection = False}
    Friend clName As New TreeListColumn With {.Name = "clName", .Caption = "Pump"}
    ''' <summary>
    ''' Holds the integer key that FindNode searches for.
    ''' </summary>
    Friend clTag As New TreeListColumn With {.Name = "clTag", .Caption = "Tag", .Visible = False}
    Friend clCatalog As New TreeListColumn With {.Name = "clCatalog", .Caption = "Curve"}
    Friend clFull As New TreeListColumn With {.Name = "clFull", .Caption = "100% Speed"}
    Friend clMin As New TreeListColumn With {.Name = "clMin", .Caption = "Min Speed"}
    Friend clAOR As New TreeListColumn With {.Name = "clAOR", .Caption = "AOR"}
    Friend clPOR As New TreeListColumn With {.Name = "clPOR", .Caption = "POR"}
    Friend clCorrected As New TreeListColumn With {.Name = "clCorrected", .Caption = "Corrected"}
    Friend clCorrection As New TreeListColumn With {.Name = "clCorrection", .Caption = "Correction"}
    Friend ErrorProvider1 As New ErrorProvider With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}

    ''' <summary>
    ''' CurveColumns and CurveChecks run in parallel, so index i of one matches index i of the
    ''' other; the flag arrays in AddNode and loadPumps follow the same order.
    ''' </summary>
    Private ReadOnly CurveColumns() As TreeListColumn
    Private ReadOnly CurveChecks() As CheckBox
    Private mSelectMultiple As Boolean
    ''' <summary>
    ''' When not empty, appended in parentheses to the composite node's name.
    ''' </summary>
    Private CompositeText As String = ""
    Private Loading As Boolean

    Friend Sub New()
        ' Built before CurveChecks, which takes its captions from these columns.
        CurveColumns = {clCatalog, clFull, clMin, clAOR, clPOR, clCorrected, clCorrection}
        tvw.Columns.AddRange({clName, clTag})
        tvw.Columns.AddRange(CurveColumns)
        Dim Editors As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 52}
        CurveChecks = CurveColumns.Select(Function(c) New CheckBox With {.Text = c.Caption, .AutoSize = True}).ToArray
        For Each Check As CheckBox In CurveChecks
            ' One shared handler finds its column from the sender's position in CurveChecks.
            AddHandler Check.CheckedChanged, AddressOf Curve_CheckedChanged
        Next
        Editors.Controls.AddRange(CurveChecks)
        Controls.Add(tvw)
        Controls.Add(Editors)
        Size = New Size(420, 200)
    End Sub

    ''' <summary>True when several pumps (checked) make a composite curve; false for one selected pump.</summary>
    Friend Property SelectMultiple As Boolean
        Get
            Return mSelectMultiple
        End Get
        Set(value As Boolean)
            mSelectMultiple = value
            tvw.CheckBoxes = value
            Dim Composite As TreeListNode = FindNode(CompositeTag)
            ' The composite node reads "Composite" or "System" depending on the mode, so its text
            ' is refreshed here.
            If Composite IsNot Nothing Then ShowNode(Composite)
        End Set
    End Property

    Private Function FindNode(ByVal Tag As Integer) As TreeListNode
        ' Searches only the root nodes and returns the first match, or Nothing.
        For Each Node As TreeListNode In tvw.Nodes
            If CInt(Node.GetValue(clTag)) = Tag Then Return Node
        Next
        Return Nothing
    End Function

    Private Function AddNode(ByVal Tag As Integer, ByVal Name As String) As TreeListNode
        ' A new node is checked, with only the catalog curve on; Node.Tag keeps the name text that
        ' ShowNode shows.
        Dim Node As TreeListNode = tvw.AppendNode(New Object() {Name, Tag, True, False, False, False, False, False, False}, Nothing)
        Node.Tag = Name
        Node.Checked = True
        ShowNode(Node)
        Return Node
    End Function

    Private Sub ShowNode(ByVal Node As TreeListNode)
        If CInt(Node.GetValue(clTag)) = CompositeTag Then
            ' With SelectMultiple and CompositeText "12.5" the node reads "Composite (12.5)";
            ' without SelectMultiple and with empty text it reads "System".
            Node.SetValue(clName, If(mSelectMultiple, "Composite", "System") & If(CompositeText = "", "", " (" & CompositeText & ")"))
        Else
            Node.SetValue(clName, CStr(Node.Tag))
        End If
    End Sub

    ''' <summary>
    ''' Lists the pumps (junction number and list text) and the composite node; pumps no longer
    ''' offered are dropped, those still there keep their choices.
    ''' </summary>
    Friend Sub AddPumps(ByVal Pumps As SortedDictionary(Of Integer, String))
        Loading = True
        ' Runs backwards so RemoveAt does not shift nodes that are not yet visited.
        For i As Integer = tvw.Nodes.Count - 1 To 0 Step -1
            Dim Tag As Integer = CInt(tvw.Nodes(i).GetValue(clTag))
            If Tag <> CompositeTag AndAlso Not Pumps.ContainsKey(Tag) Then tvw.Nodes.RemoveAt(i)
        Next
        For Each Pump As KeyValuePair(Of Integer, String) In Pumps
            Dim Node As TreeListNode = FindNode(Pump.Key)
            If Node Is Nothing Then
                AddNode(Pump.Key, Pump.Value)
            Else
                ' An existing pump keeps its check and curve flags; only its text is updated.
                Node.Tag = Pump.Value : ShowNode(Node)
            End If
        Next
        ' When new, the composite node is added after the pumps.
        If FindNode(CompositeTag) Is Nothing Then AddNode(CompositeTag, "")
        ' As in the single pump list, the first pump is chosen until the user picks another
        If tvw.FocusedNode Is Nothing AndAlso Pumps.Count > 0 Then tvw.FocusedNode = FindNode(Pumps.Keys.First)
        Loading = False
    End Sub

    ''' <summary>Restores saved pumps and their curve choices.</summary>
    Friend Sub loadPumps(ByVal Pumps As IEnumerable(Of GraphMultiPump))
        Loading = True
        For Each Pump As GraphMultiPump In Pumps
            Dim Node As TreeListNode = FindNode(Pump.Tag)
            ' A saved pump not yet listed gets the text "Pump <tag>", which AddPumps later
            ' replaces if that pump is offered.
            If Node Is Nothing Then Node = AddNode(Pump.Tag, If(Pump.Tag = CompositeTag, "", "Pump " & CStr(Pump.Tag)))
            Node.Checked = Pump.show
            ' Must follow CurveColumns order.
            Dim Values() As Boolean = {Pump.showCatalog, Pump.showFull, Pump.showMin, Pump.showAOR, Pump.showPOR, Pump.showCorrected, Pump.showCorrection}
            For i As Integer = 0 To CurveColumns.Length - 1
                Node.SetValue(CurveColumns(i), Values(i))
            Next
        Next
        Loading = False
        ' Refreshes the checkboxes, in case the selected node's flags changed.
        LoadEditors()
    End Sub

    Private Function ToPump(ByVal Node As TreeListNode) As GraphMultiPump
        Dim Pump As New GraphMultiPump
        With Pump
            .Tag = CInt(Node.GetValue(clTag))
            ' The composite node gets index 0; pumps get Workspace_Mod.JctIndexFromTag of their
            ' tag.
            .index = If(.Tag = CompositeTag, 0, Workspace_Mod.JctIndexFromTag(.Tag))
            .show = Node.Checked
            .showCatalog = CBool(Node.GetValue(clCatalog)) : .showFull = CBool(Node.GetValue(clFull)) : .showMin = CBool(Node.GetValue(clMin))
            .showAOR = CBool(Node.GetValue(clAOR)) : .showPOR = CBool(Node.GetValue(clPOR))
            .showCorrected = CBool(Node.GetValue(clCorrected)) : .showCorrection = CBool(Node.GetValue(clCorrection))
        End With
        Return Pump
    End Function

    ''' <summary>All nodes, the checked ones or the selected one; with PumpsOnly, without the composite node.</summary>
    Friend Function GetPumps(ByVal Which As GetPumpsEnum, ByVal PumpsOnly As Boolean) As GraphMultiPumps
        Dim Pumps As New GraphMultiPumps
        ' Selected is matched by reference, so with no selection the Selected filter returns an
        ' empty list.
        Dim Selected As TreeListNode = SelectedTreeListNode()
        For Each Node As TreeListNode In tvw.Nodes
            If PumpsOnly AndAlso CInt(Node.GetValue(clTag)) = CompositeTag Then Continue For
            Select Case Which
                Case GetPumpsEnum.Checked
                    If Not Node.Checked Then Continue For
                Case GetPumpsEnum.Selected
                    If Node IsNot Selected Then Continue For
            End Select
            Pumps.Add(ToPump(Node))
        Next
        Return Pumps
    End Function

    ''' <summary>The composite/system node's choices.</summary>
    Friend Function GetCompositeItem() As GraphMultiPump
        Dim Node As TreeListNode = FindNode(CompositeTag)
        ' Adds the composite node if it does not exist yet, so a result is always returned.
        If Node Is Nothing Then Node = AddNode(CompositeTag, "")
        Return ToPump(Node)
    End Function

    ''' <summary>The selected pump's tag, 0 when none (or the composite node) is selected.</summary>
    Friend Function SelectedPumpTag() As Integer
        Dim Node As TreeListNode = SelectedTreeListNode()
        If Node Is Nothing OrElse CInt(Node.GetValue(clTag)) = CompositeTag Then Return 0
        Return CInt(Node.GetValue(clTag))
    End Function

    ''' <summary>Shows the composite flow (text with units) on the composite node.</summary>
    Friend Sub SetCompositeText(ByVal Text As String)
        CompositeText = Text
        Dim Node As TreeListNode = FindNode(CompositeTag)
        If Node IsNot Nothing Then ShowNode(Node)
    End Sub

    ''' <summary>True when a pump is chosen (checked with SelectMultiple, else selected) with a curve to show.</summary>
    Friend Function ValidateMe() As Boolean
        Dim Message As String = ""
        ' PumpsOnly is True, so the composite node is never validated.
        Dim Pumps As GraphMultiPumps = GetPumps(If(mSelectMultiple, GetPumpsEnum.Checked, GetPumpsEnum.Selected), True)
        ' The empty-list check applies only with SelectMultiple.
        If mSelectMultiple And Pumps.Count = 0 Then
            Message = "Pump selection required"
        Else
            For Each Pump As GraphMultiPump In Pumps
                ' Only the catalog, 100% speed, minimum speed and corrected curves count; AOR, POR
                ' or correction alone leave a pump failing.
                If Not (Pump.showCatalog Or Pump.showFull Or Pump.showMin Or Pump.showCorrected) Then Message = "A curve selection is required for each pump"
            Next
        End If
        ErrorProvider1.SetError(tvw, Message)
        Return Message = ""
    End Function

    Friend Sub ResizeTree()
        ' The name column gets the client width less 8 pixels, but at least 60.
        clName.Width = Math.Max(60, tvw.ClientSize.Width - 8)
    End Sub

    Private Function SelectedTreeListNode() As TreeListNode
        If tvw.SelectedNode Is Nothing Then Return Nothing
        Return TryCast(tvw.SelectedNode.Tag, TreeListNode)
    End Function

    Private Sub LoadEditors()
        Dim Node As TreeListNode = SelectedTreeListNode()
        Loading = True
        For i As Integer = 0 To CurveColumns.Length - 1
            ' With no selection the checkboxes are disabled and cleared.
            CurveChecks(i).Enabled = Node IsNot Nothing
            CurveChecks(i).Checked = Node IsNot Nothing AndAlso CBool(Node.GetValue(CurveColumns(i)))
        Next
        Loading = False
    End Sub

    Private Sub tvw_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvw.AfterSelect
        LoadEditors()
        ' A new selection raises Changed unless Loading is set.
        If Not Loading Then RaiseEvent Changed()
    End Sub

    Private Sub tvw_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvw.AfterCheck
        If Not Loading Then RaiseEvent Changed()
    End Sub

    Private Sub Curve_CheckedChanged(sender As Object, e As EventArgs)
        Dim Node As TreeListNode = SelectedTreeListNode()
        If Loading Or Node Is Nothing Then Exit Sub
        ' The sender's index in CurveChecks selects the column to write.
        Node.SetValue(CurveColumns(Array.IndexOf(CurveChecks, sender)), CType(sender, CheckBox).Checked)
        RaiseEvent Changed()
    End Sub

End Class
